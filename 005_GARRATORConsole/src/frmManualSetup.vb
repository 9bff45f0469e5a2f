' Lists candidate folders for a manual setup in a three-panel, step-based form. On load,
' GetSearchPaths scans two root directories for subfolders holding both terminal.exe and
' metaeditor.exe and adds each match to the checklist. ControlPanel(1) then shows the first step,
' and switching panels through ControlPanel keeps exactly one visible.
Imports GARRATOR.Base
Imports System.IO
Partial Public Class frmManualSetup
    Inherits System.Windows.Forms.Form

    Private WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Private WithEvents radbtnNext As Telerik.WinControls.UI.RadButton
    Private WithEvents RadLabel7 As Telerik.WinControls.UI.RadLabel
    Private WithEvents RadLabel8 As Telerik.WinControls.UI.RadLabel
    Private WithEvents RadLabel10 As Telerik.WinControls.UI.RadLabel
    Private WithEvents radbtnFinish As Telerik.WinControls.UI.RadButton
    Private WithEvents RadLabel11 As Telerik.WinControls.UI.RadLabel
    Private WithEvents RadLabel9 As Telerik.WinControls.UI.RadLabel
    Private WithEvents btnStep1Cancel As Telerik.WinControls.UI.RadButton
    Private WithEvents btnStep2Previous As Telerik.WinControls.UI.RadButton
    Private WithEvents btnStep2Next As Telerik.WinControls.UI.RadButton
    Private WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Private WithEvents RadLabel5 As Telerik.WinControls.UI.RadLabel
    Private WithEvents RadLabel4 As Telerik.WinControls.UI.RadLabel
    Private WithEvents RadLabel3 As Telerik.WinControls.UI.RadLabel
    Private WithEvents RadLabel6 As Telerik.WinControls.UI.RadLabel

#Region "Form Controls"

    ''' <summary>
    ''' The checklist is filled before the first panel appears, so step 1 opens with the candidates
    ''' already listed.
    ''' </summary>
    Private Sub frmManualSetup_Load(ByVal sender As Object, ByVal e As EventArgs)
        GetSearchPaths()
        ControlPanel(1)
    End Sub

    ''' <summary>
    ''' Values 1 to 3 show that step's panel and hide the other two; any other value matches no case
    ''' and leaves visibility unchanged.
    ''' </summary>
    Private Sub ControlPanel(ByVal step_ As Integer)
        ' Controls the navigation panels visible property
        Select Case step_

            Case 1
                Me.pnlStep1.Visible = True
                Me.pnlStep2.Visible = False
                Me.pnlStep3.Visible = False
            Case 2
                Me.pnlStep1.Visible = False
                Me.pnlStep2.Visible = True
                Me.pnlStep3.Visible = False
            Case 3
                Me.pnlStep1.Visible = False
                Me.pnlStep2.Visible = False
                Me.pnlStep3.Visible = True

        End Select

    End Sub

#End Region

#Region "Core"


    ''' <summary>
    ''' GetDirectories returns only immediate subfolders, so deeper installations are not found.
    ''' </summary>
    Private Sub GetSearchPaths()

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try

            ' Main path

            Dim programFileDir As String = Paths.ProgramFilesDirectory

            ' When the directory string fails the Like pattern, the suffix is appended before
            ' scanning.
            If Not programFileDir Like "<path ending>" Then
                programFileDir = programFileDir & "<path separator>"
            End If

            ' Folders that hold both terminal files are offered
            For Each possibleDir As String In Directory.GetDirectories(programFileDir)

                ' And, unlike AndAlso, evaluates both File.Exists calls even when the first is
                ' False.
                If File.Exists(Path.Combine(possibleDir, "terminal.exe")) And File.Exists(Path.Combine(possibleDir, "metaeditor.exe")) Then

                    Me.chklstPaths.Items.Add(possibleDir)

                End If

            Next

            ' Secondary paths
            For Each possibleDir As String In Directory.GetDirectories("<search root>")

                If File.Exists(Path.Combine(possibleDir, "terminal.exe")) And File.Exists(Path.Combine(possibleDir, "metaeditor.exe")) Then

                    Me.chklstPaths.Items.Add(possibleDir)

                End If

            Next


        Catch ex As Exception
            ' An exception in the first loop skips the second scan; folders already added remain
            ' listed.
            MsgBox("An exception occured while trying to read the directories", MsgBoxStyle.Critical, "Program Error")
        End Try

        ' This sits after the Try block, so the cursor is restored on success and after the error
        ' message.
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

#End Region

End Class
