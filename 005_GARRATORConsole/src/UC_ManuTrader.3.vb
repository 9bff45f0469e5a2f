' Lays out a Telerik-based trading tile in one of two sizes and two display modes, taken from the
' shared Settings singleton. SetupViewMode cuts the tile's Symbol into a three-letter base code
' and a three-letter quote code. It maps them to image indices on the sell and buy buttons, then
' sizes the control, its buttons, labels, panels and table layouts. CubeMode picks text or image
' display, and in the small layout it is applied a second time after the button sizes and fonts
' are set. Any exception is logged and swallowed, so a failure can leave the layout half applied.
Imports Telerik.WinControls

Partial Public Class UC_ManuTrader
   Inherits UserControl

#Region "View"

Public Sub SetupViewMode()
   ' When this flag is False the method returns without touching any control, and Refresh is not
   ' called either.
   If VIEW_APP_TRADE_SA Then
      Try
        Dim PICTURE_WIDTH As Integer = 150
        Dim LABEL_HEIGHT As Integer = 135
        Dim BTN_WIDTH As Integer
        Dim BTN_HEIGHT As Integer
        Dim LBL_WIDTH As Integer
        Dim LBL_HEIGHT As Integer
        Dim BTN_FONT As Font
        Dim SYMBOL_FONT As Font


        BTN_WIDTH = 70
        BTN_HEIGHT = 40
        LBL_WIDTH = 70
        LBL_HEIGHT = 26
        ' GraphicsUnit.Document measures in 1/300 inch, so a size of 30 is 0.1 inch, about 7.2
        ' points, despite the large number.
        BTN_FONT = New Font("Tahoma", 30, FontStyle.Regular, GraphicsUnit.Document)
        SYMBOL_FONT = New Font("Tahoma", 8, FontStyle.Bold)


        ' Split the symbol into base and quote currency.
        Dim _symbolPair As String
        ' Only the first six characters matter. For "ABCDEFXYZ" the pair is "ABCDEF", the base is
        ' "ABC" and the quote is "DEF". A four-character symbol "ABCD" gives base "ABC" and quote
        ' "BCD", because Left and Right overlap. An empty or Nothing Symbol gives empty codes,
        ' which fall to the Case Else images below.
        If Len(Symbol) <= 6 Then
            _symbolPair = Symbol
        Else
            _symbolPair = Strings.Left(Symbol, 6)
        End If

        Dim _base As String = Strings.Left(_symbolPair, 3)
        Dim _quote As String = Strings.Right(_symbolPair, 3)

        ' Read once here; CubeMode and CubeSize drive every branch that follows.
        Dim _settings As GARRATOR.Base.Settings = GARRATOR.Base.Settings.Instance

        ' Only values 1 and 2 are handled; any other CubeMode leaves the buttons' display style
        ' and text as they were.
        If _settings.CubeMode = 1 Then
            Me.radbtnSell.DisplayStyle = DisplayStyle.Text
            Me.radbtnBuy.DisplayStyle = DisplayStyle.Text
        ElseIf _settings.CubeMode = 2 Then
            Me.radbtnSell.DisplayStyle = DisplayStyle.Image
            Me.radbtnBuy.DisplayStyle = DisplayStyle.Image
            Me.radbtnSell.ImageAlignment = ContentAlignment.MiddleCenter
            Me.radbtnBuy.ImageAlignment = ContentAlignment.MiddleCenter
            ' In image mode both buttons also get a caption built from the current lot-size text.
            ' The caption is refreshed only when this method runs, not when the text box changes.
            Me.radbtnBuy.Text = "Qte: " & Me.txtLotSize.Text
            Me.radbtnSell.Text = "Base: " & Me.txtLotSize.Text
        End If

        ' CubeSize 1 selects the large layout and 2 the small one. Any other value skips both the
        ' image lookup and all sizing, so only Refresh runs.
        If _settings.CubeSize = 1 Then
            ' Base currency flag
            Select Case _base
                ' The sell button takes its image from the base code and the buy button from the
                ' quote code. Each table indexes into the image list that this size branch
                ' assigns.
                Case "A01"
                    Me.radbtnSell.ImageIndex = 0
                Case "A02"
                    Me.radbtnSell.ImageIndex = 4
                Case "A03"
                    Me.radbtnSell.ImageIndex = 1
                Case "A04"
                    Me.radbtnSell.ImageIndex = 2
                Case "A05"
                    Me.radbtnSell.ImageIndex = 6
                Case "A06"
                    Me.radbtnSell.ImageIndex = 24
                Case "A07"
                    Me.radbtnSell.ImageIndex = 25
                Case "A08"
                    Me.radbtnSell.ImageIndex = 7
                Case "A09"
                    Me.radbtnSell.ImageIndex = 8
                Case "A10"
                    Me.radbtnSell.ImageIndex = 12
                Case "A11"
                    Me.radbtnSell.ImageIndex = 21
                Case "A12"
                    Me.radbtnSell.ImageIndex = 22
                Case "A13"
                    Me.radbtnSell.ImageIndex = 23
                Case "A14"
                    Me.radbtnSell.ImageIndex = 5
                Case Else
                    ' Fallback image for any base code not listed above.
                    Me.radbtnSell.ImageIndex = 27
            End Select

            ' Quote currency flag
            Select Case _quote
                Case "B01"
                    Me.radbtnBuy.ImageIndex = 3
                Case "B02"
                    Me.radbtnBuy.ImageIndex = 2
                Case "B03"
                    Me.radbtnBuy.ImageIndex = 6
                Case "B04"
                    Me.radbtnBuy.ImageIndex = 5
                Case "B05"
                    Me.radbtnBuy.ImageIndex = 0
                Case "B06"
                    Me.radbtnBuy.ImageIndex = 24
                Case "B07"
                    Me.radbtnBuy.ImageIndex = 4
                Case "B08"
                    Me.radbtnBuy.ImageIndex = 25
                Case "B09"
                    Me.radbtnBuy.ImageIndex = 7
                Case "B10"
                    Me.radbtnBuy.ImageIndex = 8
                Case "B11"
                    Me.radbtnBuy.ImageIndex = 12
                Case "B12"
                    Me.radbtnBuy.ImageIndex = 21
                Case "B13"
                    Me.radbtnBuy.ImageIndex = 22
                Case "B14"
                    Me.radbtnBuy.ImageIndex = 23
                Case Else
                    ' Fallback image for any quote code not listed above.
                    Me.radbtnBuy.ImageIndex = 28
            End Select

            '--- Set large layout
            Me.Width = 200
            ' The large tile is 200 by 210 px, and each button is 90 by 81 px drawn from the il80
            ' image list.
            Me.Height = 210

            Me.radbtnBuy.Font = New Font("Tahoma", 10)
            Me.radbtnBuy.ImageList = Me.il80
            Me.radbtnBuy.Width = 90
            Me.radbtnBuy.Height = 81
            Me.radbtnSell.Font = New Font("Tahoma", 10)
            Me.radbtnSell.ImageList = Me.il80
            Me.radbtnSell.Height = 81
            Me.radbtnSell.Width = 90

            Me.lblBase.Height = 37
            Me.lblQuote.Height = 37
            Me.lblBase.Width = 90
            Me.lblQuote.Width = 90

            ' Fixes the first table row at 40 px. Setting SizeType to Absolute is what makes the
            ' Height value take effect.
            Me.TableLayout.RowStyles(0).Height = 40
            Me.TableLayout.RowStyles(0).SizeType = SizeType.Absolute
            Me.pnlButtons.Location = New Point(0, 0)
            Me.pnlInfo.Location = New Point(Me.lblBase.Width - 13, 13)
            Me.radlblSymbol.Font = New Font("Tahoma", 12, FontStyle.Bold)
            Me.pnlSpread.Location = New Point(37, 3)
            Me.pnlLeft.Visible = True
            Me.pnlRight.Visible = True

            Me.tlpHeader.Margin = New Padding(0)
            ' The four header columns total 32 + 89 + 47 + 15 = 183 px, which fits inside the 200
            ' px tile width.
            Me.tlpHeader.ColumnStyles(0).Width = 32
            Me.tlpHeader.ColumnStyles(0).SizeType = SizeType.Absolute
            Me.tlpHeader.ColumnStyles(1).Width = 89
            Me.tlpHeader.ColumnStyles(1).SizeType = SizeType.Absolute
            Me.tlpHeader.ColumnStyles(2).Width = 47
            Me.tlpHeader.ColumnStyles(2).SizeType = SizeType.Absolute
            Me.tlpHeader.ColumnStyles(3).Width = 15
            Me.tlpHeader.ColumnStyles(3).SizeType = SizeType.Absolute

            Me.pnlLeft.Location = New Point(0, 2)
            ' Places the info panel 2 px to the right of the left panel, using pnlLeft's current
            ' width.
            Me.pnlInfo.Location = New Point(Me.pnlLeft.Width + 2, 0)
            Me.pnlRight.Padding = New Padding(0)
            Me.pnlRight.Location = New Point(0, 7)
        ElseIf _settings.CubeSize = 2 Then
            ' Base currency flag
            Select Case _base
                Case "C01"
                    Me.radbtnSell.ImageIndex = 0
                Case "C02"
                    Me.radbtnSell.ImageIndex = 4
                Case "C03"
                    Me.radbtnSell.ImageIndex = 1
                Case "C04"
                    Me.radbtnSell.ImageIndex = 2
                Case "C05"
                    Me.radbtnSell.ImageIndex = 9
                Case "C06"
                    Me.radbtnSell.ImageIndex = 10
                Case "C07"
                    Me.radbtnSell.ImageIndex = 12
                Case "C08"
                    Me.radbtnSell.ImageIndex = 17
                Case "C09"
                    Me.radbtnSell.ImageIndex = 14
                Case "C10"
                    Me.radbtnSell.ImageIndex = 13
                Case "C11"
                    Me.radbtnSell.ImageIndex = 11
                Case "C12"
                    Me.radbtnSell.ImageIndex = 5
                Case Else
                    Me.radbtnSell.ImageIndex = 16
            End Select

            ' Quote currency flag
            Select Case _quote
                Case "D01"
                    Me.radbtnBuy.ImageIndex = 3
                Case "D02"
                    Me.radbtnBuy.ImageIndex = 2
                Case "D03"
                    Me.radbtnBuy.ImageIndex = 9
                Case "D04"
                    Me.radbtnBuy.ImageIndex = 5
                Case "D05"
                    Me.radbtnBuy.ImageIndex = 0
                Case "D06"
                    Me.radbtnBuy.ImageIndex = 10
                Case "D07"
                    Me.radbtnBuy.ImageIndex = 4
                Case "D08"
                    Me.radbtnBuy.ImageIndex = 17
                Case "D09"
                    Me.radbtnBuy.ImageIndex = 7
                Case "D10"
                    Me.radbtnBuy.ImageIndex = 8
                Case "D11"
                    Me.radbtnBuy.ImageIndex = 12
                Case "D12"
                    Me.radbtnBuy.ImageIndex = 21
                Case "D13"
                    Me.radbtnBuy.ImageIndex = 22
                Case "D14"
                    Me.radbtnBuy.ImageIndex = 23
                Case Else
                    Me.radbtnBuy.ImageIndex = 15
            End Select

            '--- Set small layout
            Me.Width = PICTURE_WIDTH
            ' The small tile is 150 by 135 px, using the local constants set above, with 70 by 40
            ' px buttons and 70 by 26 px labels. The side panels are hidden to make room.
            Me.Height = LABEL_HEIGHT

            Me.pnlLeft.Visible = False
            Me.pnlRight.Visible = False
            Me.radlblSymbol.Font = SYMBOL_FONT
            Me.radlblSymbol.Anchor = AnchorStyles.Top

            Me.radbtnBuy.Width = BTN_WIDTH
            Me.radbtnBuy.Height = BTN_HEIGHT
            Me.radbtnBuy.Font = BTN_FONT
            Me.radbtnSell.Height = BTN_HEIGHT
            Me.radbtnSell.Width = BTN_WIDTH
            Me.radbtnSell.Font = BTN_FONT

            Me.lblBase.Height = LBL_HEIGHT
            Me.lblBase.Width = LBL_WIDTH
            Me.lblQuote.Height = LBL_HEIGHT
            Me.lblQuote.Width = LBL_WIDTH

            ' CubeMode is applied again here because this branch has just replaced the buttons'
            ' fonts and sizes. In mode 1 the buttons switch to the il45 list, and their text is
            ' cleared and centred.
            If _settings.CubeMode = 1 Then
                Me.radbtnBuy.ImageList = Me.il45
                Me.radbtnBuy.Text = ""
                Me.radbtnBuy.DisplayStyle = DisplayStyle.Text
                Me.radbtnBuy.TextAlignment = ContentAlignment.MiddleCenter
                Me.radbtnSell.ImageList = Me.il45
                Me.radbtnSell.Text = ""
                Me.radbtnSell.DisplayStyle = DisplayStyle.Text
                Me.radbtnSell.TextAlignment = ContentAlignment.MiddleCenter
            ElseIf _settings.CubeMode = 2 Then
                Me.radbtnSell.DisplayStyle = DisplayStyle.Image
                Me.radbtnBuy.DisplayStyle = DisplayStyle.Image
                Me.radbtnSell.ImageAlignment = ContentAlignment.MiddleCenter
                Me.radbtnBuy.ImageAlignment = ContentAlignment.MiddleCenter
                Me.radbtnBuy.Text = "Qte: " & Me.txtLotSize.Text
                Me.radbtnSell.Text = "Base: " & Me.txtLotSize.Text
            End If

            Me.pnlInfo.Location = New Point(0, 0)
            Me.pnlSpread.Location = New Point(0, 0)
            Me.pnlSpread.Margin = New Padding(0)
            Me.pnlSpread.Width = 40
            Me.TableLayout.Margin = New Padding(0)
            Me.TableLayout.Padding = New Padding(0)
            ' A height of 0 collapses the header row only while its SizeType is Absolute. This
            ' branch does not set SizeType, so the result depends on the row's existing style, for
            ' example one left by an earlier large-layout call.
            Me.TableLayout.RowStyles(0).Height = 0

            ' These widths total 24 + 42 + 30 + 25 = 121 px inside the 150 px tile. SizeType is
            ' not reset here, so the widths are read in whatever mode the columns already use.
            Me.tlpHeader.ColumnStyles(0).Width = 24
            Me.tlpHeader.ColumnStyles(1).Width = 42
            Me.tlpHeader.ColumnStyles(2).Width = 30
            Me.tlpHeader.ColumnStyles(3).Width = 25
            Me.tlpHeader.Margin = New Padding(0)
        End If

        ' Forces an immediate repaint so that all size, font and image changes show together.
        Me.Refresh()
      Catch ex As Exception
        ' The exception is logged under this method's name and not rethrown. Changes made before
        ' the failure stay in place.
        GARRATOR.Base.Log.Instance.LogError(ex, "UC_ManuTrader.SetupViewMode", "")
      End Try
   End If
End Sub
#End Region


End Class
