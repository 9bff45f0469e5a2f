' Splits a position's volume across four take-profit levels on the trade manager form and keeps
' each level's check box in step with its inputs. CalculateCloseVolumes turns four percentages
' into closing volumes, raising each to the minimum lot, capping levels 2 to 4 at what is left,
' and rounding to the decimal places that GetMinLotDecimalPlace reads from the minimum lot. It
' then writes the lots, check boxes and remaining volume and percent to the form. The
' SetLevelNCheckState routines tick or untick a level from its pips and percent boxes. The volume
' text handlers tick a level before calling DoCalculateTrade.
Imports GARRATOR.Base
Imports Telerik.WinControls.Enumerations

Partial Public Class frmTradeManager

    Inherits Telerik.WinControls.UI.RadForm

#Region "ALL EVENTS"

    ''' <summary>
    ''' The lots box, not the sender, decides whether level 3 is ticked, and the tick is set before
    ''' DoCalculateTrade runs so the recalculation sees level 3 as active.
    ''' </summary>
    Private Sub txtVolume3_TextChanged(sender As Object, e As EventArgs)

        If Me.txtLots3.Text.Length > 0 Then

            Me.RadChkTP3.Checked = True

        End If

        Call Me.DoCalculateTrade()

    End Sub

    ''' <summary>
    ''' Same as the level 3 handler: a non-empty txtLots4 ticks level 4 before the trade is
    ''' recalculated.
    ''' </summary>
    Private Sub txtVolume4_TextChanged(sender As Object, e As EventArgs)

        If Me.txtLots4.Text.Length > 0 Then

            Me.RadChkTP4.Checked = True

        End If

        Call Me.DoCalculateTrade()

    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs)

        ' Setting the result before Close means a caller that opened the form with ShowDialog gets
        ' Abort back.
        Me.DialogResult = Windows.Forms.DialogResult.Abort

        Call Me.Close()

    End Sub

#End Region '"ALL EVENTS"

#Region "ALL GENERAL FUNCTIONS"

    ''' <summary>
    ''' Counts the digits after the "." in MinLot's invariant string form. For example, 0.01 gives 2
    ''' and 1 gives 0. Symbol is not used.
    ''' </summary>
    Public Function GetMinLotDecimalPlace(ByVal Symbol As String, ByVal MinLot As Double) As Integer

        Dim strMinLot As String = MinLot.ToString(System.Globalization.CultureInfo.InvariantCulture)

        ' Adding 1 turns IndexOf's "not found" value of -1 into 0 and otherwise points just past
        ' the dot.
        Dim nPos As Integer = strMinLot.IndexOf(".", startIndex:=0) + 1

        If nPos = 0 Then

            GetMinLotDecimalPlace = 0

            Exit Function

        End If

        Dim nLen As Integer = strMinLot.Length

        ' For "0.01", nPos is 2 and the length is 4, so the substring is "01" and the result is 2.
        Dim strDecimalPlace As String = strMinLot.Substring(nPos, nLen - nPos)

        GetMinLotDecimalPlace = CInt(strDecimalPlace.Length)

    End Function

    ''' <summary>
    ''' Each level is computed in order from 1 to 4, and each reduces decRemainVolume, so a later
    ''' level can only take what earlier levels left. A percent of 0 or less skips its level,
    ''' leaving its volume at 0 and its check box cleared.
    ''' </summary>
    Private Sub CalculateCloseVolumes(ByVal dblVolume As Double, ByVal strSymbol As String, ByVal dblMinLot As Double, ByVal nPercent1 As Integer, ByVal nPercent2 As Integer, ByVal nPercent3 As Integer, ByVal nPercent4 As Integer)

        Dim decRemainVolume As Decimal
        Dim nRemainPercent As Integer
        Dim decVolume1 As Decimal, decVolume2 As Decimal, decVolume3 As Decimal, decVolume4 As Decimal
        Dim blnLevel1 As Boolean, blnLevel2 As Boolean, blnLevel3 As Boolean, blnLevel4 As Boolean
        Dim dblVolume1 As Double, dblVolume2 As Double, dblVolume3 As Double, dblVolume4 As Double

        ' When the whole position is one minimum lot it cannot be split, so level 1 takes it all
        ' and the other levels stay unticked. decRemainVolume is never assigned here, so the
        ' remaining lots show 0.
        If dblMinLot = dblVolume Then

            blnLevel1 = True

            decVolume1 = CDec(dblMinLot)

        Else

            decRemainVolume = CDec(dblVolume)

            If nPercent1 > 0 Then

                dblVolume1 = dblVolume * (nPercent1 / 100)

                ' Level 1 is floored at the minimum lot but not capped by the remaining volume.
                ' For example, volume 0.05, min lot 0.01 and 10% give 0.005, which becomes 0.01
                ' and leaves 0.04.
                If dblVolume1 < dblMinLot Then
                    decVolume1 = CDec(dblMinLot)
                Else
                    decVolume1 = CDec(dblVolume1)
                End If

                ' Rounding to the min lot's decimal places keeps volumes on the lot grid. A min
                ' lot of 0.01 rounds to 2 places, with halves going away from zero.
                decVolume1 = Math.Round(decVolume1, Me.GetMinLotDecimalPlace(strSymbol, dblMinLot), MidpointRounding.AwayFromZero)

                decRemainVolume = decRemainVolume - decVolume1

            End If

            If nPercent2 > 0 Then

                dblVolume2 = dblVolume * (nPercent2 / 100)

                ' If what remains is not more than this level's share, the level takes the whole
                ' remainder. For volume 1.0 with 50, 30 and 20 percent, levels get 0.5 and 0.3,
                ' then level 3's share of 0.2 equals the remaining 0.2, so it takes the remainder
                ' and leaves 0.
                If CDbl(decRemainVolume) > dblVolume2 Then
                    If dblVolume2 < dblMinLot Then
                        decVolume2 = CDec(dblMinLot)
                    Else
                        decVolume2 = CDec(dblVolume2)
                    End If
                Else
                    decVolume2 = decRemainVolume
                End If

                decVolume2 = Math.Round(decVolume2, Me.GetMinLotDecimalPlace(strSymbol, dblMinLot), MidpointRounding.AwayFromZero)

                decRemainVolume = decRemainVolume - decVolume2

            End If

            If nPercent3 > 0 Then

                dblVolume3 = dblVolume * (nPercent3 / 100)

                If CDbl(decRemainVolume) > dblVolume3 Then
                    If dblVolume3 < dblMinLot Then
                        decVolume3 = CDec(dblMinLot)
                    Else
                        decVolume3 = CDec(dblVolume3)
                    End If
                Else
                    decVolume3 = decRemainVolume
                End If

                decVolume3 = Math.Round(decVolume3, Me.GetMinLotDecimalPlace(strSymbol, dblMinLot), MidpointRounding.AwayFromZero)

                decRemainVolume = decRemainVolume - decVolume3

            End If

            If nPercent4 > 0 Then

                dblVolume4 = dblVolume * (nPercent4 / 100)

                If CDbl(decRemainVolume) > dblVolume4 Then
                    If dblVolume4 < dblMinLot Then
                        decVolume4 = CDec(dblMinLot)
                    Else
                        decVolume4 = CDec(dblVolume4)
                    End If
                Else
                    decVolume4 = decRemainVolume
                End If

                decVolume4 = Math.Round(decVolume4, Me.GetMinLotDecimalPlace(strSymbol, dblMinLot), MidpointRounding.AwayFromZero)

                decRemainVolume = decRemainVolume - decVolume4

            End If

            ' A level is enabled only if it ended with a positive volume. A level whose share was
            ' clipped to an exhausted remainder of 0 is therefore unticked.
            blnLevel1 = decVolume1 > 0
            blnLevel2 = decVolume2 > 0
            blnLevel3 = decVolume3 > 0
            blnLevel4 = decVolume4 > 0

        End If

        If blnLevel1 Then
            Me.txtLots1.Text = decVolume1.ToString
            Me.RadChkTP1.Checked = True
        Else
            Me.RadChkTP1.Checked = False
        End If

        If blnLevel2 Then
            Me.txtLots2.Text = decVolume2.ToString
            Me.RadChkTP2.Checked = True
        Else
            Me.RadChkTP2.Checked = False
        End If

        If blnLevel3 Then
            Me.txtLots3.Text = decVolume3.ToString
            Me.RadChkTP3.Checked = True
        Else
            Me.RadChkTP3.Checked = False
        End If

        If blnLevel4 Then
            Me.txtLots4.Text = decVolume4.ToString
            Me.RadChkTP4.Checked = True
        Else
            Me.RadChkTP4.Checked = False
        End If

        Me.txtLotsRemaining.Text = decRemainVolume.ToString

        ' The percent remaining comes from the input percents, not from the rounded volumes. With
        ' 50, 30, 20 and 0 it shows 0, and percents totalling over 100 give a negative number.
        nRemainPercent = 100
        nRemainPercent = nRemainPercent - nPercent1
        nRemainPercent = nRemainPercent - nPercent2
        nRemainPercent = nRemainPercent - nPercent3
        nRemainPercent = nRemainPercent - nPercent4

        Me.txtOrderPercentRemaining.Text = nRemainPercent.ToString

    End Sub

    ''' <summary>
    ''' Text that CDbl cannot convert under the current culture counts as 0. A positive pips or
    ''' percent value ticks level 1, and both at exactly 0 untick it. Negative values match neither
    ''' test, so the box keeps its current state.
    ''' </summary>
    Private Sub SetLevel1CheckState()

        Dim dblPercent As Double
        Dim dblPrice As Double

        Try
            dblPrice = CDbl(Me.txtPipsUp1.Text)
        Catch ex As Exception
            dblPrice = 0
        End Try

        Try
            dblPercent = CDbl(Me.radtxtTPLotPercent1.Text)
        Catch ex As Exception
            dblPercent = 0
        End Try

        If dblPrice > 0 Or dblPercent > 0 Then

            ' Setting ToggleState only when it differs avoids re-raising the check box's change
            ' handling when it is already on.
            If Me.RadChkTP1.ToggleState <> ToggleState.On Then
                Me.RadChkTP1.ToggleState = ToggleState.On
            End If

        End If

        If dblPrice = 0 And dblPercent = 0 Then
            Me.RadChkTP1.ToggleState = ToggleState.Off
        End If

    End Sub

    ''' <summary>
    ''' Same rules as level 1, applied to txtPipsUp2, radtxtTPLotPercent2 and RadChkTP2.
    ''' </summary>
    Private Sub SetLevel2CheckState()

        Dim dblPercent As Double
        Dim dblPrice As Double

        Try
            dblPrice = CDbl(Me.txtPipsUp2.Text)
        Catch ex As Exception
            dblPrice = 0
        End Try

        Try
            dblPercent = CDbl(Me.radtxtTPLotPercent2.Text)
        Catch ex As Exception
            dblPercent = 0
        End Try

        If dblPrice > 0 Or dblPercent > 0 Then

            If Me.RadChkTP2.ToggleState <> ToggleState.On Then
                Me.RadChkTP2.ToggleState = ToggleState.On
            End If

        End If

        If dblPrice = 0 And dblPercent = 0 Then
            Me.RadChkTP2.ToggleState = ToggleState.Off
        End If

    End Sub

    ''' <summary>
    ''' Same rules as level 1, applied to the level 3 pips, percent and check box controls.
    ''' </summary>
    Private Sub SetLevel3CheckState()

        Dim dblPercent As Double
        Dim dblPrice As Double

        Try
            dblPrice = CDbl(Me.txtPipsUp3.Text)
        Catch ex As Exception
            dblPrice = 0
        End Try

        Try
            dblPercent = CDbl(Me.radtxtTPLotPercent3.Text)
        Catch ex As Exception
            dblPercent = 0
        End Try

        If dblPrice > 0 Or dblPercent > 0 Then

            If Me.RadChkTP3.ToggleState <> ToggleState.On Then
                Me.RadChkTP3.ToggleState = ToggleState.On
            End If

        End If

        If dblPrice = 0 And dblPercent = 0 Then
            Me.RadChkTP3.ToggleState = ToggleState.Off
        End If

    End Sub

    ''' <summary>
    ''' Same rules as level 1, applied to the level 4 pips, percent and check box controls.
    ''' </summary>
    Private Sub SetLevel4CheckState()

        Dim dblPercent As Double
        Dim dblPrice As Double

        Try
            dblPrice = CDbl(Me.txtPipsUp4.Text)
        Catch ex As Exception
            dblPrice = 0
        End Try

        Try
            dblPercent = CDbl(Me.radtxtTPLotPercent4.Text)
        Catch ex As Exception
            dblPercent = 0
        End Try

        If dblPrice > 0 Or dblPercent > 0 Then

            If Me.RadChkTP4.ToggleState <> ToggleState.On Then
                Me.RadChkTP4.ToggleState = ToggleState.On
            End If

        End If

        If dblPrice = 0 And dblPercent = 0 Then
            Me.RadChkTP4.ToggleState = ToggleState.Off
        End If

    End Sub

    Private Sub CalculateRemainPercent()

        Dim dblRemainPercent As Double
        Dim dblPercent1 As Double
        Dim dblPercent2 As Double
        Dim dblPercent3 As Double
        Dim dblPercent4 As Double

        dblRemainPercent = 100

        Try
            dblPercent1 = CDbl(Me.radtxtTPLotPercent1.Text.Replace("", ""))
        Catch ex As Exception
            dblPercent1 = 0
        End Try

        Try
            dblPercent2 = CDbl(Me.radtxtTPLotPercent2.Text.Replace("", ""))
        Catch ex As Exception
            dblPercent2 = 0
        End Try

        Try
            dblPercent3 = CDbl(Me.radtxtTPLotPercent3.Text.Replace("", ""))
        Catch ex As Exception
            dblPercent3 = 0
        End Try

        Try
            dblPercent4 = CDbl(Me.radtxtTPLotPercent4.Text.Replace("", ""))
        Catch ex As Exception
            dblPercent4 = 0
        End Try

        dblRemainPercent = dblRemainPercent - dblPercent1
        dblRemainPercent = dblRemainPercent - dblPercent2
        dblRemainPercent = dblRemainPercent - dblPercent3
        dblRemainPercent = dblRemainPercent - dblPercent4

        ' Unlike CalculateCloseVolumes, this writes a Double, so fractional percents appear in the
        ' remaining-percent box.
        Me.txtOrderPercentRemaining.Text = dblRemainPercent.ToString

    End Sub

#End Region 'ALL GENERAL FUNCTIONS

#Region "SETTING LAYOUT"

    ''' <summary>
    ''' SetLayout runs on every load. The close-position layout is compiled out, so the load mode
    ''' does not change the layout.
    ''' </summary>
    Private Sub frmTradeManager_Load(sender As Object, e As EventArgs)

        Call Me.SetLayout()

#If False Then ' 004's enTradeManagerFormLoadMode has no close-position mode.
        If pFormLoadMode = enTradeManagerFormLoadMode.ClosePosition Then

            Call Me.SetLayoutClosePositionMode()

        End If
#End If

    End Sub

#End Region 'SETTING LAYOUT

#Region "PRIVATE SECTION"

    Private pFormLoadMode As enTradeManagerFormLoadMode

#End Region '"PRIVATE SECTION"

End Class
