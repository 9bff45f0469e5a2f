' Holds the symbol-selection form's state: the symbols chosen as included, the full supported set,
' and the supported symbols not yet included, with two list boxes showing the included and
' available sides. PreLoadSymbols copies a caller's symbol list, shows only the supported entries
' and drops the rest from the stored list. DoPresentation then builds the available side from
' SupportedSymbols minus the included symbols. Both depend on SupportedSymbols being set first,
' and any exception is logged rather than raised.
Imports GARRATOR.Base
Imports GARRATOR.Base.Services
Imports GARRATOR.Base.Utils
Imports GARRATORConsole = GARRATOR.Console
Imports GARRATOR.Console.Components
Imports GARRATOR.Console.DockForms
Imports GARRATOR.Core.Model
Imports GARRATOR.APIClient
Imports Telerik.WinControls.UI
Partial Public Class frmSymbols
    Inherits Telerik.WinControls.UI.RadForm

    Friend WithEvents lstSymbols As System.Windows.Forms.ListBox
    Friend WithEvents lstAvailableSymbols As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents btnSymbolUp As Telerik.WinControls.UI.RadButton
    Private WithEvents btnSymbolDown As Telerik.WinControls.UI.RadButton
    Private WithEvents btnSave As Telerik.WinControls.UI.RadButton
    Private WithEvents btnCancel As Telerik.WinControls.UI.RadButton
    Private WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Private WithEvents RadLabel3 As Telerik.WinControls.UI.RadLabel
    Private WithEvents btnSendBackToAvailable As Telerik.WinControls.UI.RadButton
    Private WithEvents btnAddToIncluded As Telerik.WinControls.UI.RadButton
    Private WithEvents txtAddSymbol As Telerik.WinControls.UI.RadTextBox
    Private WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Private WithEvents btnAdd As Telerik.WinControls.UI.RadButton
    Private WithEvents RadLabel4 As Telerik.WinControls.UI.RadLabel
    Private WithEvents RadStatusStrip1 As Telerik.WinControls.UI.RadStatusStrip
    Private WithEvents RadLabelElement1 As Telerik.WinControls.UI.RadLabelElement
    Private WithEvents lblConnectionState As Telerik.WinControls.UI.RadLabelElement

    ''' <summary>
    ''' Included symbols. This stays Nothing until PreLoadSymbols replaces it with a pruned copy of
    ''' the caller's list.
    ''' </summary>
    Private mSymbols As List(Of String)
    Private mSymbolsChanged As Boolean

    ''' <summary>
    ''' Supported symbols that are not included, appended by DoPresentation. It starts empty rather
    ''' than Nothing.
    ''' </summary>
    Private mAvailableSymbols As New List(Of String)
    Private mSupportedSymbols As List(Of String)

    ''' <summary>
    ''' Returns the stored list itself, so changes a caller makes to it change the form's state.
    ''' </summary>
    Public ReadOnly Property Symbols() As List(Of String)
        Get
            Return mSymbols
        End Get
    End Property

    Public ReadOnly Property SymbolsChanged() As Boolean
        Get
            Return mSymbolsChanged
        End Get
    End Property

    Public Property SupportedSymbols() As List(Of String)
        Get
            Return mSupportedSymbols
        End Get
        Set(ByVal value As List(Of String))
            mSupportedSymbols = value
        End Set
    End Property

    Public ReadOnly Property AvailableSymbols() As List(Of String)
        Get
            Return mAvailableSymbols
        End Get
    End Property


    ''' <summary>
    ''' Reads Symbols, so PreLoadSymbols must have run first. While Symbols is Nothing, the first
    ''' Contains call throws, the error is logged and the available box stays empty. Example:
    ''' supported {A, B, C} with included {B} gives available {A, C}.
    ''' </summary>
    Private Sub DoPresentation()
        Try
            For Each sSupportedSymbol As String In SupportedSymbols
                If Symbols.Contains(sSupportedSymbol) Then
                    Continue For
                End If

                AvailableSymbols.Add(sSupportedSymbol)
            Next

            For Each sAvailableSymbol As String In AvailableSymbols
                lstAvailableSymbols.Items.Add(sAvailableSymbol)
            Next
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' The parameter shadows the Symbols property, so inside this method the bare name refers to
    ''' the caller's list.
    ''' </summary>
    Public Sub PreLoadSymbols(ByVal Symbols As List(Of String))

        Try

            ' A new list is built, so pruning bad symbols later never alters the list the caller
            ' passed in.
            mSymbols = New List(Of String)

            For Each sDefaultSymbol As String In Symbols
                mSymbols.Add(sDefaultSymbol)
            Next

            Dim sAvailableSymbol As String
            Dim iIndex As Integer

            lstSymbols.Items.Clear()

            Dim badSymbols As List(Of String) = New List(Of String)

            For Each sSymbol As String In mSymbols
                ' Only symbols found in SupportedSymbols are shown. The comparison is exact, so a
                ' symbol differing only in case counts as bad.
                If ValitateSymbol(sSymbol) Then
                    lstSymbols.Items.Add(sSymbol)
                Else
                    badSymbols.Add(sSymbol)
                End If

                For Each sAvailableSymbol In lstAvailableSymbols.Items
                    If sAvailableSymbol = sSymbol Then iIndex = lstAvailableSymbols.Items.IndexOf(sAvailableSymbol)
                Next
                ' Keeps a symbol from appearing in both boxes. ListBox removal drops only the
                ' first matching item.
                If lstAvailableSymbols.Items.Contains(sSymbol) Then lstAvailableSymbols.Items.Remove(sSymbol)
            Next

            ' Removal is deferred to this loop because removing from mSymbols inside the For Each
            ' over it would throw for a modified collection. A bad symbol that appears twice is
            ' queued twice, so both copies go.
            For Each badSymbol As String In badSymbols
                ' Me is required here. Without it, the call would hit the shadowing parameter and
                ' remove from the caller's list instead of the stored one.
                Me.Symbols.Remove(badSymbol)
            Next
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Scans every supported symbol without stopping early and returns True if any one matches. A
    ''' Nothing SupportedSymbols throws here, which PreLoadSymbols catches, leaving its box partly
    ''' filled and its list unpruned.
    ''' </summary>
    Private Function ValitateSymbol(ByVal SymbolName As String) As Boolean
        Dim result As Boolean = False
        For Each s As String In SupportedSymbols
            If SymbolName = s Then
                result = True
            End If
        Next
        Return result
    End Function

End Class
