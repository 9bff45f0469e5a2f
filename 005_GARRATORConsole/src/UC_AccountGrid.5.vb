' Builds the fixed column layout of the account grid in code rather than deriving it from the data
' source. InitAccountGridColumns clears the grid and makes the master template read-only with no
' automatic columns and no grouping. It then appends 27 columns in a fixed order: 16 text, 5
' command, 5 image and 1 decimal. Some of them carry conditional-formatting rules that colour
' single cells by value. Any exception is logged and swallowed, so a failure partway leaves the
' grid with only the columns added before it.
Imports GARRATOR.Base
Imports RemObjects
Imports RemObjects.SDK
Imports RemObjects.SDK.Indy.HTTP
Imports RemObjects.SDK.Indy
Imports System.Reflection
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Data
Imports Telerik.WinControls.RadService
Imports Telerik.WinControls
Imports Telerik.WinControls.UI.Export
Imports Telerik.WinControls.Data

Partial Public Class UC_AccountGrid
    Inherits System.Windows.Forms.UserControl

#Region " Private Members "

    ''' <summary>
    ''' Each column is created, configured inside its With block and only then added, so the
    ''' left-to-right order in the grid follows the order of the Add calls. With AutoGenerateColumns
    ''' off, bound data shows only through these columns, each reading the field named by its
    ''' FieldName.
    ''' </summary>
    Private Sub InitAccountGridColumns()
        Try

            ' Clearing first keeps a repeated call from stacking a second copy of every column
            ' onto the grid.
            Me.RadGridView1.Columns.Clear()

            ' These template switches make the grid view-only: rows cannot be added, deleted or
            ' edited. Turning off AutoGenerateColumns stops the data source from adding columns
            ' beyond those built below.
            With Me.RadGridView1.MasterTemplate
                .AllowAddNewRow = False
                .AllowDeleteRow = False
                .AllowEditRow = False
                .AutoGenerateColumns = False
                .EnableGrouping = False
            End With

            Dim colText1 As New GridViewTextBoxColumn
            With colText1
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                ' A DateTime data type lets the FormatString that follows control how the date is
                ' displayed.
                .DataType = GetType(DateTime)
                .FormatString = ""
                .Width = 110
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText1)

            Dim colText2 As New GridViewTextBoxColumn
            With colText2
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(Integer)
                ' Setting MinWidth equal to Width stops the user shrinking the column below its
                ' starting size. colText1, colText6 and colText7 set no MinWidth, so they can be
                ' narrowed further.
                .MinWidth = 80
                .Width = 80
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText2)

            Dim colText3 As New GridViewTextBoxColumn
            With colText3
                .Name = ""
                .HeaderText = ""
                .DataType = GetType(Integer)
                .FieldName = ""
                .MinWidth = 70
                .Width = 70
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText3)

            Dim colText4 As New GridViewTextBoxColumn
            With colText4
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(Integer)
                .MinWidth = 70
                .Width = 70
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText4)

            Dim colText5 As New GridViewTextBoxColumn
            With colText5
                .Name = ""
                .HeaderText = ""
                .DataType = GetType(Integer)
                .FieldName = ""
                .MinWidth = 70
                .Width = 70
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText5)

            Dim colText6 As New GridViewTextBoxColumn
            With colText6
                .Name = ""
                .HeaderText = ""
                .DataType = GetType(Integer)
                .FieldName = ""
                .Width = 80
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText6)

            Dim colText7 As New GridViewTextBoxColumn
            With colText7
                .Name = ""
                .HeaderText = ""
                .DataType = GetType(String)
                .FieldName = ""
                .Width = 70
                ' Both string columns colText7 and colText8 are right-aligned, unlike the centred
                ' numeric columns before them.
                .TextAlignment = Drawing.ContentAlignment.MiddleRight
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText7)

            Dim colText8 As New GridViewTextBoxColumn
            With colText8
                .Name = ""
                .HeaderText = ""
                .DataType = GetType(String)
                .FieldName = ""
                .MinWidth = 130
                .Width = 130
                .TextAlignment = Drawing.ContentAlignment.MiddleRight
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText8)

            ' With UseDefaultText True, every button in this column shows the same DefaultText
            ' instead of a cell value, and no FieldName is bound. colCommand2, colCommand4 and
            ' colCommand5 follow the same pattern.
            Dim colCommand1 As New GridViewCommandColumn
            With colCommand1
                .Name = ""
                .HeaderText = ""
                .DefaultText = ""
                .UseDefaultText = True
                .MinWidth = 100
                .Width = 100
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colCommand1)

            ' Image columns display Image values from their bound fields. This first one is 30
            ' pixels wide, while colImage2 through colImage5 are 35.
            Dim colImage1 As New GridViewImageColumn
            With colImage1
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(Image)
                .MinWidth = 30
                .Width = 30
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colImage1)

            Dim colImage2 As New GridViewImageColumn
            With colImage2
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(Image)
                .MinWidth = 35
                .Width = 35
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colImage2)

            Dim colImage3 As New GridViewImageColumn
            With colImage3
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(Image)
                .MinWidth = 35
                .Width = 35
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colImage3)

            Dim colImage4 As New GridViewImageColumn
            With colImage4
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(Image)
                .MinWidth = 35
                .Width = 35
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colImage4)

            Dim colImage5 As New GridViewImageColumn
            With colImage5
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(Image)
                .MinWidth = 35
                .Width = 35
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colImage5)

            Dim colText9 As New GridViewTextBoxColumn
            With colText9
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(Integer)
                .MinWidth = 60
                .Width = 60
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText9)

            Dim colText10 As New GridViewTextBoxColumn
            With colText10
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(String)
                .MinWidth = 60
                .Width = 60
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
                ' ApplyToRow False limits the colour to this one cell, not the whole row. The cell
                ' turns pale yellow whenever its value is not equal to TValue1.
                Dim cfo1 As New ConditionalFormattingObject
                cfo1.ApplyToRow = False
                cfo1.CellBackColor = System.Drawing.Color.FromArgb(249, 246, 198)
                cfo1.ConditionType = ConditionTypes.NotEqual
                cfo1.TValue1 = ""
                cfo1.Name = ""
                .ConditionalFormattingObjectList.Add(cfo1)
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText10)

            Dim colText11 As New GridViewTextBoxColumn
            With colText11
                .Name = ""
                ' This column is also marked ReadOnly at column level, on top of the template-wide
                ' AllowEditRow False set earlier.
                .ReadOnly = True
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(String)
                .MinWidth = 80
                .Width = 80
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
                ' Same pale-yellow NotEqual rule as colText10, so the two adjacent columns
                ' highlight in the same way.
                Dim cfo2 As New ConditionalFormattingObject
                cfo2.ApplyToRow = False
                cfo2.CellBackColor = System.Drawing.Color.FromArgb(249, 246, 198)
                cfo2.ConditionType = ConditionTypes.NotEqual
                cfo2.TValue1 = ""
                cfo2.Name = ""
                .ConditionalFormattingObjectList.Add(cfo2)
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText11)

            Dim colDecimal1 As New GridViewDecimalColumn
            With colDecimal1
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .MinWidth = 80
                .DataType = GetType(Decimal)
                .Width = 80
                .TextAlignment = Drawing.ContentAlignment.MiddleRight
                .FormatString = ""
                ' Two rules split the value by sign: a value above zero gets a green cell, a value
                ' below zero gets a salmon cell. Zero matches neither rule and keeps the default
                ' background. For example, 12.5 is green, -3 is salmon and 0 is uncoloured.
                Dim cfo3 As New ConditionalFormattingObject
                cfo3.ApplyToRow = False
                cfo3.CellBackColor = System.Drawing.Color.FromArgb(50, 205, 50)
                cfo3.ConditionType = ConditionTypes.Greater
                ' CStr(0) stores the threshold as the text "0", because TValue1 holds its
                ' comparison value as a string.
                cfo3.TValue1 = CStr(0)
                cfo3.Name = ""
                .ConditionalFormattingObjectList.Add(cfo3)
                Dim cfo4 As New ConditionalFormattingObject
                cfo4.ApplyToRow = False
                cfo4.CellBackColor = System.Drawing.Color.FromArgb(250, 128, 114)
                cfo4.ConditionType = ConditionTypes.Less
                cfo4.TValue1 = CStr(0)
                cfo4.Name = ""
                .ConditionalFormattingObjectList.Add(cfo4)
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colDecimal1)

            Dim colCommand2 As New GridViewCommandColumn
            With colCommand2
                .Name = ""
                .HeaderText = ""
                .DefaultText = ""
                .UseDefaultText = True
                .MinWidth = 100
                .Width = 100
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colCommand2)

            Dim colCommand3 As New GridViewCommandColumn
            With colCommand3
                .Name = ""
                .HeaderText = ""
                ' Unlike the other command columns, this one has UseDefaultText False and a
                ' FieldName. Each button's caption therefore comes from the bound field of its row
                ' rather than from one fixed text.
                .UseDefaultText = False
                .FieldName = ""
                .MinWidth = 100
                .Width = 100
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colCommand3)

            Dim colCommand4 As New GridViewCommandColumn
            With colCommand4
                .Name = ""
                .HeaderText = ""
                .DefaultText = ""
                .UseDefaultText = True
                .MinWidth = 100
                .Width = 100
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colCommand4)

            Dim colCommand5 As New GridViewCommandColumn
            With colCommand5
                .Name = ""
                .HeaderText = ""
                .DefaultText = ""
                .UseDefaultText = True
                .MinWidth = 100
                .Width = 100
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colCommand5)

            Dim colText12 As New GridViewTextBoxColumn
            With colText12
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .MinWidth = 80
                .DataType = GetType(Double)
                .Width = 80
                ' MinWidth, Width and MaxWidth are all 80, which fixes the column at 80 pixels so
                ' the user cannot resize it. colText13 through colText16 are pinned the same way
                ' at their own widths.
                .MaxWidth = 80
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
                Dim cfo5 As New ConditionalFormattingObject
                cfo5.ApplyToRow = False
                cfo5.CellBackColor = System.Drawing.Color.FromArgb(50, 205, 50)
                ' Here a value below zero is coloured green, the opposite of colDecimal1, where
                ' negatives are salmon. For example, -1.5 is green, while 0 or 2 keeps the default
                ' background.
                cfo5.ConditionType = ConditionTypes.Less
                cfo5.TValue1 = CStr(0)
                cfo5.Name = ""
                .ConditionalFormattingObjectList.Add(cfo5)
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText12)

            Dim colText13 As New GridViewTextBoxColumn
            With colText13
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                ' colText13 has no formatting rule, so its cells never change colour.
                .DataType = GetType(Double)
                .MinWidth = 80
                .Width = 80
                .MaxWidth = 80
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText13)

            Dim colText14 As New GridViewTextBoxColumn
            With colText14
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(Integer)
                .MinWidth = 80
                .Width = 80
                .MaxWidth = 80
                .FormatString = ""
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
                Dim cfo6 As New ConditionalFormattingObject
                cfo6.ApplyToRow = False
                cfo6.CellBackColor = System.Drawing.Color.FromArgb(50, 205, 50)
                ' LessOrEqual includes zero in the green range, unlike the strict Less of
                ' colText12. So 0 and -2 are green, and 1 is not.
                cfo6.ConditionType = ConditionTypes.LessOrEqual
                cfo6.TValue1 = CStr(0)
                cfo6.Name = ""
                .ConditionalFormattingObjectList.Add(cfo6)
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText14)

            Dim colText15 As New GridViewTextBoxColumn
            With colText15
                .Name = ""
                .HeaderText = ""
                .DataType = GetType(String)
                .FieldName = ""
                .MinWidth = 110
                .Width = 110
                .MaxWidth = 110
                .TextAlignment = Drawing.ContentAlignment.MiddleCenter
                Dim cfo7 As New ConditionalFormattingObject
                cfo7.ApplyToRow = False
                cfo7.CellBackColor = System.Drawing.Color.FromArgb(249, 246, 198)
                ' DoesNotContain tests the cell text for TValue1 as a substring, not for equality.
                ' Any cell whose text lacks it is shaded pale yellow.
                cfo7.ConditionType = ConditionTypes.DoesNotContain
                cfo7.TValue1 = ""
                cfo7.Name = ""
                .ConditionalFormattingObjectList.Add(cfo7)
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText15)

            Dim colText16 As New GridViewTextBoxColumn
            With colText16
                .Name = ""
                .HeaderText = ""
                .FieldName = ""
                .DataType = GetType(Double)
                .MinWidth = 60
                .Width = 60
                .MaxWidth = 60
                ' colText16 is left-aligned, unlike the centred columns around it.
                .TextAlignment = Drawing.ContentAlignment.MiddleLeft
            End With
            Me.RadGridView1.MasterTemplate.Columns.Add(colText16)

        Catch ex As Exception
            ' The exception is logged and not rethrown, so the caller carries on as if setup
            ' succeeded. Columns added before the failure stay in the grid, and the rest are
            ' missing.
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub

#End Region


End Class
