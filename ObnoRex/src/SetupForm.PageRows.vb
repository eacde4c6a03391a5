' Builds and fills a settings page. Most of it works on ToolPanel, a four-column table of
' parameter, value now, adjust control, and min-to-max or notes; one method loads a DataTable into
' gridTABLE instead. The builder methods share the ToolRow counter. Each one places its controls
' at ToolRow, then advances ToolRow and keeps ToolPanel.RowCount and an AutoSize row style in
' step, so rows stack in the order of the calls. NewCategory adds a title row, a help row and,
' through AddRowHeaders, a heading row, and AddCombo adds one input row. LoadValueNow runs once
' the rows exist and reads back the Tag strings set when they were built, filling in current
' values, adjust selections and notes.
Imports UASInterface

Partial Public Class SetupForm
    Inherits Form

    ''' <summary>
    ''' Copies a DataTable into gridTABLE, with grid row n showing table row n-1 because grid row 0
    ''' holds the column headers. A row whose first cell starts with "#" is a comment row: it is
    ''' drawn white on blue and made read-only. Its first cell in the table itself is rewritten with
    ''' the letter after "#" upper-cased, so "#gain settings" becomes "#Gain settings".
    ''' </summary>
    Public Sub LoadTableValuesNow(ByVal MyTable As DataTable, Optional ByVal MyPage As SetupPage = Nothing, Optional ByVal CopyToAdjust As Boolean = False, Optional ByVal UpdateColumnHeaders As Boolean = False)

        Dim rTo, cTo As UShort
        Dim MyTextColor, MyBackColor As Color
        Dim IsComment As Boolean = False
        Dim MyDescript As String
        Dim MyValue As String

        If UpdateColumnHeaders Then
            ' Column names go into grid row 0; the loop runs over the grid's column count, so
            ' MyTable needs at least that many columns.
            For cTo = 0 To gridTABLE.ColumnCount - 1
                SetCellXY(cTo, 0, MyTable.Columns(cTo).ColumnName, gridTABLE, Color.White, Nothing, False, Nothing)
            Next
        End If

        For rTo = 1 To MyTable.Rows.Count
            ' A row with nothing in its last table column is locked against editing.
            If String.IsNullOrEmpty(MyTable.Rows(rTo - 1)(MyTable.Columns.Count - 1)) Then gridTABLE.Rows(rTo).ReadOnly = True
            For cTo = 0 To MyTable.Columns.Count - 1
                ' The test is always on column 0, so a comment row colours every one of its cells.
                ' Repeating the rewrite on later columns leaves the text unchanged, since that
                ' letter is already upper case.
                If MyTable.Rows(rTo - 1)(0).ToString.StartsWith("#") Then
                    MyDescript = MyTable.Rows(rTo - 1)(0).ToString
                    MyTable.Rows(rTo - 1)(0) = "#" & MyDescript.Chars(1).ToString.ToUpper & MyDescript.Substring(2, MyDescript.Length - 2)
                    IsComment = True
                Else
                    IsComment = False
                End If
                ' Read after the rewrite, so column 0 of a comment row sees the capitalised text.
                MyValue = MyTable.Rows(rTo - 1)(cTo).ToString
                If IsComment Then
                    MyTextColor = Color.White
                    MyBackColor = Color.FromArgb(75, 146, 181)
                    gridTABLE.Rows(rTo).ReadOnly = True
                Else
                    MyTextColor = gridTABLE.DefaultCellStyle.ForeColor
                    MyBackColor = Nothing
                End If
                ' A value that starts with "#" loses that leading marker character.
                If MyValue.StartsWith("#") Then
                    MyValue = MyValue.Substring(1, MyValue.Length - 1)
                End If
                ' Column 0 is shown with its first letter upper-cased, so "gain" shows as "Gain".
                ' For a comment row the "#" was already stripped above, so "#Gain settings" shows
                ' as "Gain settings".
                If cTo = 0 Then
                    If Not String.IsNullOrEmpty(MyValue) Then
                        MyValue = MyValue.Chars(0).ToString.ToUpper & MyValue.Substring(1, MyValue.Length - 1)
                    End If
                End If
                SetCellXY(cTo, rTo, MyValue, gridTABLE, MyTextColor, MyBackColor, True, Nothing)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Fills the page from the property list in two passes over ToolPanel. The first pass rewrites
    ''' parameter labels in column 0 whose Tag mentions a property. The second fills the value-now
    ''' labels in column 1 and, when CopyToAdjust is set, copies each value into the column-2
    ''' control. On editable pages it also writes the column-3 cell. Errors is handed by reference
    ''' to ShowMinMaxVal.
    ''' </summary>
    Public Sub LoadValueNow(ByVal MyProperties() As FormattedProperty, Optional ByVal MyPage As SetupPage = Nothing, Optional ByVal CopyToAdjust As Boolean = False, Optional ByVal Regs() As UShort = Nothing, Optional ByRef Errors As Boolean = False)

        Dim rTo As UShort
        Dim p1 As UShort
        Dim MyControl As Control = Nothing
        Dim PropertyFound As Boolean = False
        Dim MyAdjust As Control
        Dim MyLabel As Control
        Dim MyCombo As ComboBox
        Dim SelectedString As String = ""
        Dim Parts() As String
        Dim SplitSize() As String
        Dim Part As String
        Dim PropertyDefinitionString As String = ""
        Dim PropertyNumber As Integer
        Dim PropertyNum As UShort


        ' Row 0 is skipped, as are rows with no column-0 control and category rows.
        For rTo = 1 To ToolPanel.RowCount
            MyLabel = ToolPanel.GetControlFromPosition(0, rTo)
            If Not IsNothing(MyLabel) Then
                If Not IsCategoryRow(rTo) Then
                    PropertyDefinitionString = MyLabel.Tag
                    If InStr(LCase(PropertyDefinitionString), "property") Then
                        ' Tag "Range of property 4.unit" splits on spaces, and the token after
                        ' "property" is "4.unit", giving PropertyNumber 4. If property 4's Unit is
                        ' "mm", the label becomes "Range of (mm)".
                        Parts = PropertyDefinitionString.Split(" ")
                        For p1 = 0 To UBound(Parts)
                            If InStr(LCase(Parts(p1)), "property") Then
                                ' This number is matched against the PropertyNumber field, as in
                                ' the second pass.
                                PropertyNumber = Parts(p1 + 1).Split(".").ElementAt(0)
                                For Each Prop As FormattedProperty In MyProperties
                                    If Prop.PropertyNumber = PropertyNumber Then
                                        ' The first property with that number is used, and the
                                        ' suffix after the number picks Value(0).Value or Unit.
                                        If InStr(LCase(Parts(p1 + 1)), "value") > 0 Then
                                            SelectedString = Prop.Value(0).Value
                                        ElseIf InStr(LCase(Parts(p1 + 1)), "unit") > 0 Then
                                            SelectedString = Prop.Unit
                                        End If
                                        Exit For
                                    End If
                                Next
                                ' Both tokens are replaced, leaving only the bracketed value. The
                                ' Exit For below means only the first token containing "property"
                                ' in a label is handled.
                                Part = Parts(p1) & " " & Parts(p1 + 1)
                                PropertyDefinitionString = PropertyDefinitionString.Replace(Part, "(" & SelectedString & ")")
                                MyLabel.Text = PropertyDefinitionString
                                PropertyFound = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        Next

        ' Works on the value-now labels in column 1. Every non-category row gets the same blue,
        ' bold, light-backed style before its text is set.
        For rTo = 1 To ToolPanel.RowCount - 1
            MyLabel = ToolPanel.GetControlFromPosition(1, rTo)
            If Not IsCategoryRow(rTo) Then
                MyLabel.ForeColor = Color.FromArgb(75, 146, 181)
                MyLabel.Font = New Font("Segoe UI", 9, System.Drawing.FontStyle.Bold)
                MyLabel.BackColor = Color.AliceBlue
                If InStr(LCase(MyLabel.Tag), "property") Then
                    ' The Tag has the form "Property 7.Value". Splitting on "." gives "Property 7"
                    ' and "Value", the word after the space gives 7, and the lower-cased suffix
                    ' chooses value or unit.
                    SplitSize = Split(MyLabel.Tag, ".")
                    PropertyNum = Split(SplitSize.ElementAt(0), " ").ElementAt(1)
                    For p1 = 0 To UBound(MyProperties)
                        If MyProperties(p1).PropertyNumber = PropertyNum Then
                            If LCase(SplitSize(1)) = "value" Then
                                ' Any exception while reading or applying the value, such as an
                                ' empty Value array, is swallowed and ends the update for this
                                ' row.
                                Try
                                    MyLabel.Text = MyProperties(p1).Value(0).Value
                                    ' A value containing "not applicable" in any case disables
                                    ' every control across the row. A later value without it
                                    ' re-enables the row only when column 1 is currently disabled.
                                    If InStr(MyLabel.Text.ToLower, "not applicable") > 0 Then
                                        For ColTo As Integer = 0 To ToolPanel.ColumnCount - 1
                                            ToolPanel.GetControlFromPosition(ColTo, rTo).Enabled = False
                                        Next
                                    ElseIf Not ToolPanel.GetControlFromPosition(1, rTo).Enabled And InStr(MyLabel.Text.ToLower, "not applicable") = 0 Then
                                        For ColTo As Integer = 0 To ToolPanel.ColumnCount - 1
                                            ToolPanel.GetControlFromPosition(ColTo, rTo).Enabled = True
                                        Next
                                    End If
                                Catch ex As Exception
                                End Try
                            ElseIf LCase(SplitSize(1)) = "unit" Then
                                MyLabel.Text = MyProperties(p1).Unit
                            End If
                            Exit For
                        End If
                    Next
                Else
                    ' Without a property reference, the Tag is shown as it is; AddLabelAndValueNow
                    ' sets that Tag from Input.ValueNow. An empty Tag shows "n/a".
                    If MyLabel.Tag.ToString.Length > 0 Then
                        MyLabel.Text = MyLabel.Tag.ToString
                    ElseIf MyLabel.Tag.ToString.Length = 0 Then
                        MyLabel.Text = "n/a"
                    End If
                End If
                If CopyToAdjust Then
                    MyAdjust = ToolPanel.GetControlFromPosition(2, rTo)
                    ' A ComboBox gets the item equal to the value-now text, and a failure to
                    ' select it is ignored.
                    If TypeOf MyAdjust Is ComboBox Then
                        MyCombo = DirectCast(MyAdjust, ComboBox)
                        Try
                            MyCombo.SelectedItem = MyLabel.Text
                        Catch ex As Exception
                        End Try
                    ElseIf TypeOf MyAdjust Is TextBox Then
                        MyAdjust.Text = MyLabel.Text
                        ' The TextBox Tag is a "|"-separated list whose fields 3 and 2, in that
                        ' order, go to ShowMinMaxVal.
                        Dim TheseProperties() As String = Split(MyAdjust.Tag, "|")
                        If Not ReadOnlyPage AndAlso TheseProperties.Length > 3 Then
                            ShowMinMaxVal(rTo, TheseProperties(3), TheseProperties(2), Errors)
                        End If
                    End If
                End If

                If Not ReadOnlyPage Then
                    MyControl = ToolPanel.GetControlFromPosition(2, rTo)
                    If TypeOf MyControl Is TextBox Then
                        Dim Min_MaxValues() As String = Split(MyControl.Tag, "|")
                        ' Here the Tag needs at least five fields for ShowMinMaxVal; with fewer,
                        ' the notes cell in column 3 shows "Min/max missing!".
                        If Min_MaxValues.Length > 4 Then
                            ShowMinMaxVal(rTo, Min_MaxValues(3), Min_MaxValues(2), Errors)
                        Else
                            ToolPanel.GetControlFromPosition(3, rTo).ForeColor = Color.DimGray
                            ToolPanel.GetControlFromPosition(3, rTo).Text = "Min/max missing!"
                        End If
                    ElseIf TypeOf MyControl Is ComboBox Or TypeOf MyControl Is Button Then
                        ' For combos and buttons, the notes cell shows the last "|" field of the
                        ' Tag. For a combo built by AddCombo that field is Input.Notes, so Tag
                        ' "0|1|Mode select" shows "Mode select". A Tag containing "multiwrite:"
                        ' clears the cell instead.
                        If InStr(MyControl.Tag.ToString.ToLower, "multiwrite:") > 0 Then
                            ToolPanel.GetControlFromPosition(3, rTo).Text = ""
                        Else
                            Dim arr() As String = MyControl.Tag.ToString.Split("|")
                            Dim SingleSelectedMethod = arr.ElementAt(arr.Length - 1)
                            ToolPanel.GetControlFromPosition(3, rTo).ForeColor = Color.DimGray
                            ToolPanel.GetControlFromPosition(3, rTo).Text = SingleSelectedMethod
                        End If
                    ElseIf MyControl Is Nothing And IsReadOnly(rTo) Then
                        ToolPanel.GetControlFromPosition(3, rTo).ForeColor = Color.DimGray
                    End If
                End If
            End If
        Next


    End Sub


    ''' <summary>
    ''' Fills columns 0, 1 and 3 of a row for one input, leaving column 2 for the caller's adjust
    ''' control. The column-0 Tag holds the description, which LoadValueNow scans for a property
    ''' reference. The column-1 Tag holds Input.ValueNow, shown as "?" until LoadValueNow replaces
    ''' it. Control names come from the description with spaces turned into underscores, so two
    ''' inputs with the same description get the same names.
    ''' </summary>
    Private Sub AddLabelAndValueNow(ByVal RowNum As UShort, ByVal Input As Input, Optional ByVal IncludeValueNow As Boolean = True)
        Dim ParameterLabel As New Label
        Dim ValueNowLabel, MyNotesLabel As Label

        ParameterLabel.Name = "DescriptionLabel_" & Input.Description.Replace(" ", "_")
        ParameterLabel.Tag = Input.Description
        ParameterLabel.Text = Input.Description
        ParameterLabel.Margin = New Padding(0, 4, 0, 0)
        ParameterLabel.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
        ParameterLabel.TextAlign = ContentAlignment.MiddleLeft
        ParameterLabel.Height = 21
        ParameterLabel.AutoEllipsis = True
        ParameterLabel.Font = New Font("Segoe UI Semibold", 9, FontStyle.Regular)
        ToolPanel.Controls.Add(ParameterLabel, 0, RowNum)

        If IncludeValueNow Then
            ValueNowLabel = New Label
            ValueNowLabel.Name = "ValueNowLabel_" & Input.Description.Replace(" ", "_")
            ValueNowLabel.Tag = Input.ValueNow
            ValueNowLabel.Text = "?"
            ValueNowLabel.Margin = New Padding(0, 4, 0, 0)
            ValueNowLabel.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
            ValueNowLabel.TextAlign = ContentAlignment.MiddleLeft
            ValueNowLabel.Height = 21
            ValueNowLabel.ForeColor = Color.DimGray
            ValueNowLabel.AutoEllipsis = True
            ValueNowLabel.Font = New Font("Segoe UI Semibold", 9, FontStyle.Regular)
            ToolPanel.Controls.Add(ValueNowLabel, 1, RowNum)
        End If

        MyNotesLabel = New Label
        MyNotesLabel.Name = "NoteLabel_" & Input.Description.Replace(" ", "_")
        MyNotesLabel.Margin = New Padding(0, 4, 0, 0)
        MyNotesLabel.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
        MyNotesLabel.TextAlign = ContentAlignment.MiddleLeft
        MyNotesLabel.Height = 21
        MyNotesLabel.ForeColor = Color.FromArgb(75, 146, 181)
        MyNotesLabel.AutoEllipsis = True
        MyNotesLabel.Font = New Font("Segoe UI Semibold", 9, FontStyle.Regular)
        ' Notes equal to "readonly" in any case show as "<Read only>". Other notes are shown as
        ' they are, and Nothing leaves the label empty.
        If Input.Notes IsNot Nothing Then
            If LCase(Input.Notes) = "readonly" Then
                MyNotesLabel.Text = "<Read only>"
            Else
                MyNotesLabel.Text = Input.Notes
            End If
        End If
        ToolPanel.Controls.Add(MyNotesLabel, 3, RowNum)

    End Sub


    ''' <summary>
    ''' Adds one input row at the current ToolRow: a drop-down list in column 2 plus its labels.
    ''' AddLabelAndValueNow must run before ToolRow is advanced, so the labels land in the same row
    ''' as the combo.
    ''' </summary>
    Private Sub AddCombo(ByVal ComboInput As Input)

        Dim MyCombo As New ComboBox

        ' DropDownList lets the user pick only listed items, never type free text.
        MyCombo.DropDownStyle = ComboBoxStyle.DropDownList
        MyCombo.Name = "Combo_" & ComboInput.Description.Replace(" ", "_")
        ' The Tag joins the write options and the notes with "|", so options {"0","1"} and notes
        ' "Mode" give "0|1|Mode". With no notes the Tag ends in "|" and LoadValueNow shows an
        ' empty notes cell.
        MyCombo.Tag = String.Join("|", ComboInput.ComboWriteOptions) & "|" & ComboInput.Notes
        MyCombo.Items.AddRange(ComboInput.ComboOptions)
        MyCombo.Margin = New Padding(1, 3, 1, 0)
        MyCombo.Dock = DockStyle.Fill
        MyCombo.FlatStyle = FlatStyle.Flat
        MyCombo.BackColor = Color.FromArgb(253, 253, 253)
        MyCombo.Font = New Font("Segoe UI Semibold", 9, FontStyle.Regular)
        ToolPanel.Controls.Add(MyCombo, 2, ToolRow)
        AddLabelAndValueNow(ToolRow, ComboInput)
        ToolRow += 1
        ToolPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ToolPanel.RowCount = ToolRow

        AddHandler MyCombo.SelectedIndexChanged, AddressOf MyComboIndexChanged

        'add combobox event handler
        AddHandler MyCombo.KeyPress, AddressOf MyComboKeyPress

    End Sub


    ''' <summary>
    ''' Adds an italic grey help line in column 0 of the current row, spanning one column, and
    ''' advances ToolRow like the other builders.
    ''' </summary>
    Private Sub NewLocalHelp(ByVal LocalHelp As String)

        Dim CategoryHelp As New Label

        CategoryHelp.Text = LocalHelp
        With CategoryHelp
            .Margin = New Padding(0, 0, 0, 0)
            .Dock = DockStyle.Left
            .BorderStyle = BorderStyle.None
            .Font = New Font("Segoe UI", 8.0!, FontStyle.Italic)
            .BackColor = Color.Transparent
            .ForeColor = Color.Gray
            .AutoSize = True
            .AutoEllipsis = True
            .TextAlign = ContentAlignment.TopLeft
            .Tag = "CATEGORY LOCAL HELP"
        End With
        ToolPanel.Controls.Add(CategoryHelp, 0, ToolRow)
        ToolPanel.SetColumnSpan(CategoryHelp, 1)
        ToolRow += 1
        ToolPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ToolPanel.RowCount = ToolRow

    End Sub


    ''' <summary>
    ''' Adds three rows: a bold title, a help line, and the heading row from AddRowHeaders. Title
    ''' and help span two columns on a read-only page and all four otherwise.
    ''' </summary>
    Private Sub NewCategory(ByVal CategoryTitle As String, ByVal CategoryHelp As String)

        Dim MyCategory As New Label
        Dim MyLocalHelp As Label

        MyCategory.Text = CategoryTitle
        With MyCategory
            .Margin = New Padding(0, 0, 0, 0)
            .Dock = DockStyle.Left
            .BorderStyle = BorderStyle.None
            .Font = New Font("Segoe UI", 12.0!, FontStyle.Bold)
            .BackColor = Color.Transparent
            .ForeColor = Color.Black
            .AutoSize = True
            .AutoEllipsis = True
            .TextAlign = ContentAlignment.MiddleLeft
            .Tag = "CATEGORY TITLE"
        End With
        ToolPanel.Controls.Add(MyCategory, 0, ToolRow)
        If ReadOnlyPage Then
            ToolPanel.SetColumnSpan(MyCategory, 2)
        Else
            ToolPanel.SetColumnSpan(MyCategory, 4)
        End If
        ToolRow += 1
        ToolPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ToolPanel.RowCount = ToolRow

        MyLocalHelp = New Label
        MyLocalHelp.Text = CategoryHelp
        With MyLocalHelp
            .Margin = New Padding(0, 0, 0, 1)
            .Dock = DockStyle.Left
            .BorderStyle = BorderStyle.None
            .Font = New Font("Segoe UI Semibold", 9!, FontStyle.Regular)
            .BackColor = Color.Transparent
            .ForeColor = Color.DimGray
            .AutoSize = True
            .AutoEllipsis = True
            .TextAlign = ContentAlignment.MiddleLeft
            .Tag = "CATEGORY HELP"
        End With
        ToolPanel.Controls.Add(MyLocalHelp, 0, ToolRow)
        If ReadOnlyPage Then
            ToolPanel.SetColumnSpan(MyLocalHelp, 2)
        Else
            ToolPanel.SetColumnSpan(MyLocalHelp, 4)
        End If
        ToolRow += 1
        ToolPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ToolPanel.RowCount = ToolRow

        AddRowHeaders()

    End Sub

    ''' <summary>
    ''' Puts a table's title and help text on the form at TitleLoc, styled as in NewCategory, and
    ''' moves TableLoc down below them so the grid does not cover them.
    ''' </summary>
    Private Sub NewTableCategory(ByVal CategoryTitle As String, ByVal CategoryHelp As String, ByVal TitleLoc As Point, ByRef TableLoc As Point)

        Dim MyCategory As New Label
        Dim MyLocalHelp As New Label

        With MyCategory
            .Text = CategoryTitle
            .Location = TitleLoc
            .Font = New Font("Segoe UI", 12.0!, FontStyle.Bold)
            .BackColor = Color.Transparent
            .ForeColor = Color.Black
            .Tag = "CATEGORY TITLE"
            .AutoSize = True
        End With
        Me.Controls.Add(MyCategory)

        With MyLocalHelp
            .Text = CategoryHelp
            .Location = New Point(TitleLoc.X, MyCategory.Bottom)
            .Font = New Font("Segoe UI Semibold", 9!, FontStyle.Regular)
            .BackColor = Color.Transparent
            .ForeColor = Color.DimGray
            .Tag = "CATEGORY HELP"
            .AutoSize = True
        End With
        Me.Controls.Add(MyLocalHelp)

        ' X is kept, and the grid starts 3 pixels under the bottom of the help label, which
        ' AutoSize has already sized to its text and font.
        TableLoc = New Point(TableLoc.X, MyLocalHelp.Bottom + 3)

    End Sub

    ''' <summary>
    ''' Puts the four headings at ToolRow, in the column order LoadValueNow reads: parameter 0,
    ''' value now 1, adjust 2, notes 3. It then advances ToolRow. All four headings are added even
    ''' on read-only pages.
    ''' </summary>
    Private Sub AddRowHeaders()
        Dim ColumnHeadings(3) As Label

        ColumnHeadings(0) = New Label
        ColumnHeadings(1) = New Label
        ColumnHeadings(2) = New Label
        ColumnHeadings(3) = New Label

        Dim ColNum As Integer
        Dim CellText() As String = New String(3) {"Parameter", "Value now", "Adjust", "Min to max or notes"}
        ColNum = 0
        For Each colHead In ColumnHeadings
            With colHead
                .BackColor = Color.FromArgb(75, 146, 181)
                .TextAlign = ContentAlignment.MiddleLeft
                .Margin = New Padding(0, 2, 1, 1)
                .Dock = DockStyle.Fill
                .ForeColor = Color.White
                .Font = New Font("Segoe UI Semibold", 9, FontStyle.Regular)
                .AutoEllipsis = True
                .Tag = "CATEGORY HEADER"
                .Text = CellText(ColNum)
            End With
            ToolPanel.Controls.Add(colHead, ColNum, ToolRow)
            ColNum += 1
        Next
        ToolRow += 1
        ToolPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ToolPanel.RowCount = ToolRow
    End Sub

End Class
