''' <summary>
''' Lets the user pick one stock column, an operation and a value, and turns that choice into the
''' SET part of an update on the Stock_A table for the rows matched by SFilter. Three index-aligned
''' lists map each caption in List1 to a bracketed column name and an "S" or "N" type. A second
''' caption and column pair (List3 and Field_List3) supplies the source column for field-based
''' formulas. The selection, text, date and operation handlers each rebuild a readable preview in
''' Label5 and the SQL fragment in SSet. OK appends audit columns, runs the update and then updates
''' companion columns.
''' </summary>
Public Class FrmChangeE
    ''' <summary>
    ''' Holds the SQL SET fragment, such as "[VAT] = 15". Every input handler overwrites it, and
    ''' OK_Button_Click appends to it and passes it to Data_UpDate, so it reflects the last event
    ''' that rebuilt it.
    ''' </summary>
    Dim SSet As String = ""
    ''' <summary>
    ''' Runs parallel to List1 and Field_List by index. "S" marks a text column and "N" a numeric
    ''' one, and the type decides which operations are offered, which keys Text1 accepts, and
    ''' whether values are quoted or passed through Val.
    ''' </summary>
    Dim Types_List As New ListBox
    ''' <summary>
    ''' Holds bracketed column names in the same order as List1, so the selected index turns a
    ''' caption into the column the update writes.
    ''' </summary>
    Dim Field_List As New ListBox
    ''' <summary>
    ''' Prepares a value for placement inside single-quoted SQL literals. On MySQL the provider's
    ''' own escaping is used; on the other databases each quote is doubled, so O'Neil becomes
    ''' O''Neil. Nothing yields an empty string.
    ''' </summary>
    Private Function Escape_Text(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        If DatabaseType = DatabaseTypes.MySql Then
            Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(Value)
        End If
        Return Value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Fills the source-column picker with the same captions and columns, in the same order, as the
    ''' target list built in the load handler. List1_SelectedIndexChanged copies List1's index into
    ''' List3 and relies on that order, so the default source column is the target column itself.
    ''' </summary>
    Private Sub Read_List3()

        On Error Resume Next

        List3.Items.Clear()
        Field_List3.Items.Clear()

        List3.Items.Add("Product Name1") : Field_List3.Items.Add("[NameA]")
        List3.Items.Add("Product Name2") : Field_List3.Items.Add("[NameE]")

        List3.Items.Add("Product Type") : Field_List3.Items.Add("[NoPecE]")
        List3.Items.Add("Category") : Field_List3.Items.Add("[SGroup]")
        List3.Items.Add("Specifications") : Field_List3.Items.Add("[Quality]")
        List3.Items.Add("Section") : Field_List3.Items.Add("[Mensure]")
        List3.Items.Add("Preparation") : Field_List3.Items.Add("[Source]")

        List3.Items.Add("Type 1") : Field_List3.Items.Add("[Type1]")
        List3.Items.Add("Type 2") : Field_List3.Items.Add("[Type2]")
        List3.Items.Add("Conversion Rate") : Field_List3.Items.Add("[NumType]")
        List3.Items.Add("Minimum") : Field_List3.Items.Add("[NumLow]")
        List3.Items.Add("Maximum") : Field_List3.Items.Add("[NumHigh]")
        List3.Items.Add("Discount Rate") : Field_List3.Items.Add("[NH]")
        List3.Items.Add("VAT") : Field_List3.Items.Add("[VAT]")

        List3.Items.Add("Currency") : Field_List3.Items.Add("[Money]")
        List3.Items.Add("Pricing Method") : Field_List3.Items.Add("[NoTKE]")

        List3.Items.Add("Last Purchases Type1") : Field_List3.Items.Add("[Pur01]")
        List3.Items.Add("Last Cost Type1") : Field_List3.Items.Add("[Pur02]")
        List3.Items.Add("Maximum Cost Type1") : Field_List3.Items.Add("[Pur03]")
        List3.Items.Add("Average Cost Type1") : Field_List3.Items.Add("[Pur04]")
        List3.Items.Add("Minimum Cost Type1") : Field_List3.Items.Add("[Pur05]")
        List3.Items.Add("Fixed Cost Type1") : Field_List3.Items.Add("[Pur06]")
        List3.Items.Add("Last Purchases Type2") : Field_List3.Items.Add("[Pur11]")
        List3.Items.Add("Last Cost Type2") : Field_List3.Items.Add("[Pur12]")
        List3.Items.Add("Maximum Cost Type2") : Field_List3.Items.Add("[Pur13]")
        List3.Items.Add("Average Cost Type2") : Field_List3.Items.Add("[Pur14]")
        List3.Items.Add("Minimum Cost Type2") : Field_List3.Items.Add("[Pur15]")
        List3.Items.Add("Fixed Cost Type2") : Field_List3.Items.Add("[Pur16]")

        List3.Items.Add("Opening Purchase Price Type1") : Field_List3.Items.Add("[PurF11]")
        List3.Items.Add("Opening Cost Price Type1") : Field_List3.Items.Add("[PurF12]")
        List3.Items.Add("Opening Purchase Price Type2") : Field_List3.Items.Add("[PurF21]")
        List3.Items.Add("Opening Cost Price Type2") : Field_List3.Items.Add("[PurF22]")

        List3.Items.Add("Eat in Price Type1") : Field_List3.Items.Add("[Sale01]")
        List3.Items.Add("Takeaway Price Type1") : Field_List3.Items.Add("[Sale02]")
        List3.Items.Add("Delivery Price Type1") : Field_List3.Items.Add("[Sale03]")
        List3.Items.Add("Special Price 1 Type1") : Field_List3.Items.Add("[Sale04]")
        List3.Items.Add("Special Price 2 Type1") : Field_List3.Items.Add("[Sale05]")
        List3.Items.Add("Special Price 3 Type1") : Field_List3.Items.Add("[Sale06]")

        List3.Items.Add("Eat in Price Type2") : Field_List3.Items.Add("[Sale11]")
        List3.Items.Add("Takeaway Price Type2") : Field_List3.Items.Add("[Sale12]")
        List3.Items.Add("Delivery Price Type2") : Field_List3.Items.Add("[Sale13]")
        List3.Items.Add("Special Price 1 Type2") : Field_List3.Items.Add("[Sale14]")
        List3.Items.Add("Special Price 2 Type2") : Field_List3.Items.Add("[Sale15]")
        List3.Items.Add("Special Price 3 Type2") : Field_List3.Items.Add("[Sale16]")

        List3.Items.Add("Last Sale Type1") : Field_List3.Items.Add("[LSale1]")
        List3.Items.Add("Maximum Sale Type1") : Field_List3.Items.Add("[OSale1]")
        List3.Items.Add("Minimum Sale Type1") : Field_List3.Items.Add("[WSale1]")
        List3.Items.Add("Average Sale Type1") : Field_List3.Items.Add("[ASale1]")

        List3.Items.Add("Last Sale Type2") : Field_List3.Items.Add("[LSale2]")
        List3.Items.Add("Maximum Sale Type2") : Field_List3.Items.Add("[OSale2]")
        List3.Items.Add("Minimum Sale Type2") : Field_List3.Items.Add("[WSale2]")
        List3.Items.Add("Average Sale Type2") : Field_List3.Items.Add("[ASale2]")

        List3.Items.Add("Notes") : Field_List3.Items.Add("[Note]")

    End Sub
    ''' <summary>
    ''' Chooses the value editor for the selected column: a drop-down filled from a lookup table or
    ''' a fixed set, a date picker for [Date], or the free text box. It reads Field_List.Text and
    ''' Types_List.Text, so the caller must move both lists to the new index first.
    ''' </summary>
    Private Sub Read_List2()

        On Error Resume Next

        List2.Items.Clear()

        ' Currency values come from the Money column of ACC_Y. The query differs between database
        ' types only in its bracket quoting.
        If Field_List.Text = "[Money]" Then

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                GDR = GSQLCmd.ExecuteReader
                While GDR.Read = True
                    List2.Items.Add(GDR("Money"))
                End While
                GDR.Close()
            Else
                If DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                    AccessDR = AccessCmd.ExecuteReader
                    While AccessDR.Read = True
                        List2.Items.Add(AccessDR("Money"))
                    End While
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                    MyDR = MySQLCmd.ExecuteReader
                    While MyDR.Read = True
                        List2.Items.Add(MyDR("Money"))
                    End While
                    MyDR.Close()
                End If
            End If

            Text1.Visible = False : Date1.Visible = False
            List2.Visible = True

            ' Preselects the first lookup row. When the table is empty, Item(0) throws, On Error
            ' Resume Next skips the line, and List2 is left with no value.
            List2.Text = List2.Items.Item(0).ToString

        ElseIf Field_List.Text = "[SGroup]" Then

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_W]"
                GDR = GSQLCmd.ExecuteReader
                While GDR.Read = True
                    List2.Items.Add(GDR("Name"))
                End While
                GDR.Close()
            Else
                If DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "SELECT * FROM [Stock_W]"
                    AccessDR = AccessCmd.ExecuteReader
                    While AccessDR.Read = True
                        List2.Items.Add(AccessDR("Name"))
                    End While
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "SELECT * FROM Stock_W"
                    MyDR = MySQLCmd.ExecuteReader
                    While MyDR.Read = True
                        List2.Items.Add(MyDR("Name"))
                    End While
                    MyDR.Close()
                End If
            End If

            Text1.Visible = False : Date1.Visible = False
            List2.Visible = True

            List2.Text = List2.Items.Item(0).ToString

        ElseIf Field_List.Text = "[Mensure]" Or Field_List.Text = "[Source]" Then

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_Z]"
                GDR = GSQLCmd.ExecuteReader
                While GDR.Read = True
                    List2.Items.Add(GDR("Ras"))
                End While
                GDR.Close()
            Else
                If DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "SELECT * FROM [ACC_Z]"
                    AccessDR = AccessCmd.ExecuteReader
                    While AccessDR.Read = True
                        List2.Items.Add(AccessDR("Ras"))
                    End While
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "SELECT * FROM ACC_Z"
                    MyDR = MySQLCmd.ExecuteReader
                    While MyDR.Read = True
                        List2.Items.Add(MyDR("Ras"))
                    End While
                    MyDR.Close()
                End If
            End If

            Text1.Visible = False : Date1.Visible = False
            List2.Visible = True

            List2.Text = List2.Items.Item(0).ToString

        ElseIf Field_List.Text = "[NoPecE]" Then

            List2.Items.Add("Stock")
            List2.Items.Add("Unstock")

            Text1.Visible = False : Date1.Visible = False
            List2.Visible = True

            List2.Text = "Stock"

        ElseIf Field_List.Text = "[NoTKE]" Then

            List2.Items.Add("Last Cost Price")
            List2.Items.Add("Maximum Cost Price")
            List2.Items.Add("Average Cost")
            List2.Items.Add("Minimum Cost Price")
            List2.Items.Add("Fixed Cost Price")

            Text1.Visible = False : Date1.Visible = False
            List2.Visible = True

            List2.Text = "Last Cost Price"

        ElseIf Field_List.Text = "[Date]" Then

            List2.Visible = False : Text1.Visible = False : Date1.Visible = True

            Date1.Text = Now.Date

        Else

            ' Plain columns use Text1, cleared to an empty string for text or "0" for numbers.
            ' When this changes the text, Text1_TextChanged runs and rebuilds SSet.
            List2.Visible = False : Date1.Visible = False : Text1.Visible = True

            If Types_List.Text = "S" Then
                Text1.Text = ""
            End If

            If Types_List.Text = "N" Then
                Text1.Text = "0"
            End If

        End If

    End Sub
    ''' <summary>
    ''' Builds the three parallel lists that define every editable column and its type, then selects
    ''' the first entry. That selection runs List1_SelectedIndexChanged, which sets up the editor
    ''' and the operation list before the operation box is reset to a fixed value.
    ''' </summary>
    Private Sub FrmChangeE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        List1.Items.Clear()
        Text1.Clear()

        ' List3 is filled before List1's selection is set, so the index copy into List3 finds
        ' matching entries.
        Read_List3()

        ' Each line below adds one caption, one column and one type together. Adding or moving a
        ' column means doing the same in all three lists, and in Read_List3, at the same position.
        Field_List.Items.Clear()
        Types_List.Items.Clear()

        List1.Items.Add("Product Name1") : Field_List.Items.Add("[NameA]") : Types_List.Items.Add("S")
        List1.Items.Add("Product Name2") : Field_List.Items.Add("[NameE]") : Types_List.Items.Add("S")

        List1.Items.Add("Product Type") : Field_List.Items.Add("[NoPecE]") : Types_List.Items.Add("S")
        List1.Items.Add("Category") : Field_List.Items.Add("[SGroup]") : Types_List.Items.Add("S")
        List1.Items.Add("Specifications") : Field_List.Items.Add("[Quality]") : Types_List.Items.Add("S")
        List1.Items.Add("Section") : Field_List.Items.Add("[Mensure]") : Types_List.Items.Add("S")
        List1.Items.Add("Preparation") : Field_List.Items.Add("[Source]") : Types_List.Items.Add("S")

        List1.Items.Add("Type 1") : Field_List.Items.Add("[Type1]") : Types_List.Items.Add("S")
        List1.Items.Add("Type 2") : Field_List.Items.Add("[Type2]") : Types_List.Items.Add("S")
        ' Numeric columns begin here. "N" enables the arithmetic operations and restricts Text1 to
        ' digits, minus, point and backspace.
        List1.Items.Add("Conversion Rate") : Field_List.Items.Add("[NumType]") : Types_List.Items.Add("N")
        List1.Items.Add("Minimum") : Field_List.Items.Add("[NumLow]") : Types_List.Items.Add("N")
        List1.Items.Add("Maximum") : Field_List.Items.Add("[NumHigh]") : Types_List.Items.Add("N")
        List1.Items.Add("Discount Rate") : Field_List.Items.Add("[NH]") : Types_List.Items.Add("N")
        List1.Items.Add("VAT") : Field_List.Items.Add("[VAT]") : Types_List.Items.Add("N")

        List1.Items.Add("Currency") : Field_List.Items.Add("[Money]") : Types_List.Items.Add("S")
        List1.Items.Add("Pricing Method") : Field_List.Items.Add("[NoTKE]") : Types_List.Items.Add("S")

        List1.Items.Add("Last Purchases Type1") : Field_List.Items.Add("[Pur01]") : Types_List.Items.Add("N")
        List1.Items.Add("Last Cost Type1") : Field_List.Items.Add("[Pur02]") : Types_List.Items.Add("N")
        List1.Items.Add("Maximum Cost Type1") : Field_List.Items.Add("[Pur03]") : Types_List.Items.Add("N")
        List1.Items.Add("Average Cost Type1") : Field_List.Items.Add("[Pur04]") : Types_List.Items.Add("N")
        List1.Items.Add("Minimum Cost Type1") : Field_List.Items.Add("[Pur05]") : Types_List.Items.Add("N")
        List1.Items.Add("Fixed Cost Type1") : Field_List.Items.Add("[Pur06]") : Types_List.Items.Add("N")
        List1.Items.Add("Last Purchases Type2") : Field_List.Items.Add("[Pur11]") : Types_List.Items.Add("N")
        List1.Items.Add("Last Cost Type2") : Field_List.Items.Add("[Pur12]") : Types_List.Items.Add("N")
        List1.Items.Add("Maximum Cost Type2") : Field_List.Items.Add("[Pur13]") : Types_List.Items.Add("N")
        List1.Items.Add("Average Cost Type2") : Field_List.Items.Add("[Pur14]") : Types_List.Items.Add("N")
        List1.Items.Add("Minimum Cost Type2") : Field_List.Items.Add("[Pur15]") : Types_List.Items.Add("N")
        List1.Items.Add("Fixed Cost Type2") : Field_List.Items.Add("[Pur16]") : Types_List.Items.Add("N")

        List1.Items.Add("Opening Purchase Price Type1") : Field_List.Items.Add("[PurF11]") : Types_List.Items.Add("N")
        List1.Items.Add("Opening Cost Price Type1") : Field_List.Items.Add("[PurF12]") : Types_List.Items.Add("N")
        List1.Items.Add("Opening Purchase Price Type2") : Field_List.Items.Add("[PurF21]") : Types_List.Items.Add("N")
        List1.Items.Add("Opening Cost Price Type2") : Field_List.Items.Add("[PurF22]") : Types_List.Items.Add("N")

        List1.Items.Add("Eat in Price Type1") : Field_List.Items.Add("[Sale01]") : Types_List.Items.Add("N")
        List1.Items.Add("Takeaway Price Type1") : Field_List.Items.Add("[Sale02]") : Types_List.Items.Add("N")
        List1.Items.Add("Delivery Price Type1") : Field_List.Items.Add("[Sale03]") : Types_List.Items.Add("N")
        List1.Items.Add("Special Price 1 Type1") : Field_List.Items.Add("[Sale04]") : Types_List.Items.Add("N")
        List1.Items.Add("Special Price 2 Type1") : Field_List.Items.Add("[Sale05]") : Types_List.Items.Add("N")
        List1.Items.Add("Special Price 3 Type1") : Field_List.Items.Add("[Sale06]") : Types_List.Items.Add("N")

        List1.Items.Add("Eat in Price Type2") : Field_List.Items.Add("[Sale11]") : Types_List.Items.Add("N")
        List1.Items.Add("Takeaway Price Type2") : Field_List.Items.Add("[Sale12]") : Types_List.Items.Add("N")
        List1.Items.Add("Delivery Price Type2") : Field_List.Items.Add("[Sale13]") : Types_List.Items.Add("N")
        List1.Items.Add("Special Price 1 Type2") : Field_List.Items.Add("[Sale14]") : Types_List.Items.Add("N")
        List1.Items.Add("Special Price 2 Type2") : Field_List.Items.Add("[Sale15]") : Types_List.Items.Add("N")
        List1.Items.Add("Special Price 3 Type2") : Field_List.Items.Add("[Sale16]") : Types_List.Items.Add("N")

        List1.Items.Add("Last Sale Type1") : Field_List.Items.Add("[LSale1]") : Types_List.Items.Add("N")
        List1.Items.Add("Maximum Sale Type1") : Field_List.Items.Add("[OSale1]") : Types_List.Items.Add("N")
        List1.Items.Add("Minimum Sale Type1") : Field_List.Items.Add("[WSale1]") : Types_List.Items.Add("N")
        List1.Items.Add("Average Sale Type1") : Field_List.Items.Add("[ASale1]") : Types_List.Items.Add("N")

        List1.Items.Add("Last Sale Type2") : Field_List.Items.Add("[LSale2]") : Types_List.Items.Add("N")
        List1.Items.Add("Maximum Sale Type2") : Field_List.Items.Add("[OSale2]") : Types_List.Items.Add("N")
        List1.Items.Add("Minimum Sale Type2") : Field_List.Items.Add("[WSale2]") : Types_List.Items.Add("N")
        List1.Items.Add("Average Sale Type2") : Field_List.Items.Add("[ASale2]") : Types_List.Items.Add("N")

        List1.Items.Add("Notes") : Field_List.Items.Add("[Note]") : Types_List.Items.Add("S")

        List1.SelectedIndex = 0
        ComboBox1.Text = "= Fixed Value"

    End Sub
    ''' <summary>
    ''' Reacts to a new target column by aligning the type and column lists, picking the editor, and
    ''' rebuilding the operations allowed for that type. VAT ("N") gets seven operations. Notes
    ''' ("S", free text) on SQL Server or Access gets fixed value, Field + Value and Value + Field.
    ''' Category ("S", lookup list) gets only fixed value.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged

        On Error Resume Next

        Types_List.SelectedIndex = List1.SelectedIndex
        Field_List.SelectedIndex = List1.SelectedIndex

        ' This call must come after the two index copies, because Read_List2 reads the selected
        ' column name and type.
        Read_List2()

        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("= Fixed Value")

        ' Adding to a field is offered only when the value is typed in Text1, not picked from
        ' List2.
        If (Types_List.Items(List1.SelectedIndex) = "N" Or Types_List.Items(List1.SelectedIndex) = "S") And List2.Visible = False Then
            ComboBox1.Items.Add("= Field + Value")
        End If

        If Types_List.Items(List1.SelectedIndex) = "N" Then
            ComboBox1.Items.Add("= Field - Value")
        End If

        If Types_List.Items(List1.SelectedIndex) = "N" Then
            ComboBox1.Items.Add("= Field × Value")
            ComboBox1.Items.Add("= Field ÷ Value")
            ComboBox1.Items.Add("= Value - Field")
            ComboBox1.Items.Add("= Value ÷ Field")
        End If

        If Types_List.Items(List1.SelectedIndex) = "S" And List2.Visible = False Then
            ComboBox1.Items.Add("= Value + Field")
        End If

        ' On MySQL, text columns are limited to assigning a fixed value, which replaces whatever
        ' was added above.
        If DatabaseType = DatabaseTypes.MySql And Types_List.Items(List1.SelectedIndex) = "S" Then
            ComboBox1.Items.Clear() : ComboBox1.Items.Add("= Fixed Value")
        End If

        ComboBox1.Text = "= Fixed Value"

        ' Defaults the source column to the target column. This raises List3.SelectedIndexChanged,
        ' which three preview handlers also handle.
        List3.SelectedIndex = List1.SelectedIndex

        Field_List3.SelectedIndex = List3.SelectedIndex

    End Sub
    ''' <summary>
    ''' Rebuilds the preview and fragment when a lookup value or source column changes. While List2
    ''' is hidden it returns at once, leaving SSet to the text and date handlers.
    ''' </summary>
    Private Sub List2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List2.SelectedIndexChanged, List3.SelectedIndexChanged

        If List2.Visible = False Then
            Exit Sub
        End If

        Field_List3.SelectedIndex = List3.SelectedIndex

        Select Case ComboBox1.Text

            Case "= Fixed Value"

                Label5.Text = List1.Text & " = '" & List2.Text & "'"
                ' Label5 shows the raw value while SSet gets the escaped one, so a list value X
                ' gives "[Money] = 'X'".
                SSet = Field_List.Text & " = '" & Escape_Text(List2.Text) & "'"

            Case "= Field + Value"

                Label5.Text = List1.Text & " = " & List3.Text & " + '" & List2.Text & "'"
                ' Appends the chosen value to the source column with the & operator, for example
                ' "[Quality] = [NameA] & 'X'".
                SSet = Field_List.Text & " = " & Field_List3.Text & " & '" & Escape_Text(List2.Text) & "'"

            Case "= Value + Field"

                Label5.Text = List1.Text & " = " & List2.Text & " + '" & List3.Text & "'"
                SSet = Field_List.Text & " = " & List2.Text & " & '" & Field_List3.Text & "'"

        End Select

    End Sub
    ''' <summary>
    ''' Always writes a fixed assignment, whatever the chosen operation. The preview uses a fixed
    ''' display pattern while SSet formats with S_Date; Access wraps the date in # signs and the
    ''' other databases use single quotes.
    ''' </summary>
    Private Sub Date1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Date1.ValueChanged

        If DatabaseType = DatabaseTypes.SQLServer Then
            Label5.Text = List1.Text & " = '" & Format(Date1.Value, "dd/MM/yyyy") & "'"
            SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            Label5.Text = List1.Text & " = #" & Format(Date1.Value, "dd/MM/yyyy") & "#"
            SSet = Field_List.Text & " = #" & Format(Date1.Value, S_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Label5.Text = List1.Text & " = '" & Format(Date1.Value, "yyyy-MM-dd") & "'"
            SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the preview and fragment from Text1 and the chosen operation, and also runs when
    ''' the source column changes. Text values are quoted and escaped, while numbers pass through
    ''' Val, so "12abc" becomes 12 and an empty box becomes 0.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged, List3.SelectedIndexChanged
        Field_List3.SelectedIndex = List3.SelectedIndex

        Select Case ComboBox1.Text

            Case "= Fixed Value"

                ' Types_List.Text follows List1's selection, which List1_SelectedIndexChanged
                ' sets.
                If Types_List.Text = "S" Then
                    Label5.Text = List1.Text & " = '" & Text1.Text & "'"
                    SSet = Field_List.Text & " = '" & Escape_Text(Text1.Text) & "'"
                ElseIf Types_List.Text = "N" Then
                    Label5.Text = List1.Text & " = " & Val(Text1.Text)
                    SSet = Field_List.Text & " = " & Val(Text1.Text)
                End If

            Case "= Field + Value"

                If Types_List.Text = "S" Then
                    Label5.Text = List1.Text & " = " & List3.Text & " + '" & Text1.Text & "'"
                    SSet = Field_List.Text & " = " & Field_List3.Text & " & '" & Escape_Text(Text1.Text) & "'"
                ElseIf Types_List.Text = "N" Then
                    Label5.Text = List1.Text & " = " & List3.Text & " + " & Val(Text1.Text)
                    ' Numeric formulas are wrapped in Round to Users_Digits places. Making
                    ' [Sale01] from [Pur02] plus 5 with 2 digits gives "[Sale01] = Round([Pur02] +
                    ' 5, 2)".
                    SSet = Field_List.Text & " = Round(" & Field_List3.Text & " + " & Val(Text1.Text) & ", " & Users_Digits & ")"
                End If

            Case "= Field - Value"

                Label5.Text = List1.Text & " = " & List3.Text & " - " & Val(Text1.Text)
                ' Subtracting reads Val of the box, so an empty box gives "Round([X] - 0, n)" and
                ' leaves the value only rounded.
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " - " & Val(Text1.Text) & ", " & Users_Digits & ")"

            Case "= Field × Value"

                Label5.Text = List1.Text & " = " & List3.Text & " × " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " * " & Val(Text1.Text) & ", " & Users_Digits & ")"

            Case "= Field ÷ Value"

                ' A zero or non-numeric divisor is replaced by 1 before the fragment is built.
                ' Setting Text1.Text raises this handler again, which then sees 1 and does not
                ' recurse further.
                If Val(Text1.Text) = 0 Then
                    Text1.Text = 1
                End If

                Label5.Text = List1.Text & " = " & List3.Text & " ÷ " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " / " & Val(Text1.Text) & ", " & Users_Digits & ")"

            Case "= Value - Field"

                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " - " & List3.Text
                ' The operands are reversed: the typed number comes first, so 100 with [NH] gives
                ' "Round(100 - [NH], n)".
                SSet = Field_List.Text & " = Round(" & Val(Text1.Text) & " - " & Field_List3.Text & ", " & Users_Digits & ")"

            Case "= Value ÷ Field"

                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " ÷ " & List3.Text
                SSet = Field_List.Text & " = Round(" & Val(Text1.Text) & " / " & Field_List3.Text & ", " & Users_Digits & ")"

            Case "= Value + Field"

                Label5.Text = List1.Text & " = '" & Text1.Text & "' + " & List3.Text
                ' The typed text goes in front of the source column, as in "[NameE] = 'A-' &
                ' [NameA]".
                SSet = Field_List.Text & " = '" & Escape_Text(Text1.Text) & "' & " & Field_List3.Text

        End Select

    End Sub
    ''' <summary>
    ''' Applies a newly chosen operation and also runs on List3 changes. Fixed value hides the
    ''' source-column list, every formula shows it, and the fragment is rebuilt from whichever
    ''' editor is visible.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged, List3.SelectedIndexChanged
        Field_List3.SelectedIndex = List3.SelectedIndex

        Select Case ComboBox1.Text

            Case "= Fixed Value"

                List3.Visible = False

                ' Read_List2 leaves exactly one of List2, Date1 and Text1 visible, so only one of
                ' these branches produces a fragment.
                If List2.Visible = True Then
                    Label5.Text = List1.Text & " = '" & List2.Text & "'"
                    SSet = Field_List.Text & " = '" & Escape_Text(List2.Text) & "'"
                ElseIf Date1.Visible = True And DatabaseType = DatabaseTypes.SQLServer Then
                    Label5.Text = List1.Text & " = '" & Format(Date1.Value, "dd/MM/yyyy") & "'"
                    SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
                ElseIf Date1.Visible = True And DatabaseType = DatabaseTypes.Access Then
                    Label5.Text = List1.Text & " = #" & Format(Date1.Value, "dd/MM/yyyy") & "#"
                    SSet = Field_List.Text & " = #" & Format(Date1.Value, S_Date) & "#"
                ElseIf Date1.Visible = True And DatabaseType = DatabaseTypes.MySql Then
                    Label5.Text = List1.Text & " = '" & Format(Date1.Value, "yyyy-MM-dd") & "'"
                    SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
                ElseIf Text1.Visible = True Then
                    If Types_List.Text = "S" Then
                        Label5.Text = List1.Text & " = '" & Text1.Text & "'"
                        SSet = Field_List.Text & " = '" & Escape_Text(Text1.Text) & "'"
                    ElseIf Types_List.Text = "N" Then
                        Label5.Text = List1.Text & " = " & Val(Text1.Text)
                        SSet = Field_List.Text & " = " & Val(Text1.Text)
                    End If
                End If

            Case "= Field + Value"

                List3.Visible = True

                ' A lookup value is appended as quoted text, while a typed value is quoted for
                ' text columns and rounded for numeric ones.
                If List2.Visible = True And Types_List.Text <> "B" Then
                    Label5.Text = List1.Text & " = " & List3.Text & " + '" & List2.Text & "'"
                    SSet = Field_List.Text & " = " & Field_List3.Text & " & '" & Escape_Text(List2.Text) & "'"
                ElseIf Text1.Visible = True Then
                    If Types_List.Text = "S" Then
                        Label5.Text = List1.Text & " = " & List3.Text & " + '" & Text1.Text & "'"
                        SSet = Field_List.Text & " = " & Field_List3.Text & " & '" & Escape_Text(Text1.Text) & "'"
                    ElseIf Types_List.Text = "N" Then
                        Label5.Text = List1.Text & " = " & List3.Text & " + " & Val(Text1.Text)
                        SSet = Field_List.Text & " = Round(" & Field_List3.Text & " + " & Val(Text1.Text) & ", " & Users_Digits & ")"
                    End If
                End If

            Case "= Field - Value"

                List3.Visible = True

                ' These formulas read Text1 even when it is empty, in which case Val gives 0.
                Label5.Text = List1.Text & " = " & List3.Text & " - " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " - " & Val(Text1.Text) & ", " & Users_Digits & ")"

            Case "= Field × Value"

                List3.Visible = True

                Label5.Text = List1.Text & " = " & List3.Text & " × " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " * " & Val(Text1.Text) & ", " & Users_Digits & ")"

            Case "= Field ÷ Value"

                List3.Visible = True

                ' As in Text1_TextChanged, a zero divisor becomes 1. Assigning Text1.Text here
                ' also fires Text1_TextChanged, which builds the same fragment.
                If Val(Text1.Text) = 0 Then
                    Text1.Text = 1
                End If

                Label5.Text = List1.Text & " = " & List3.Text & " ÷ " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " / " & Val(Text1.Text) & ", " & Users_Digits & ")"

            Case "= Value - Field"

                List3.Visible = True

                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " - " & List3.Text
                SSet = Field_List.Text & " = Round(" & Val(Text1.Text) & " - " & Field_List3.Text & ", " & Users_Digits & ")"

            Case "= Value ÷ Field"

                List3.Visible = True

                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " ÷ " & List3.Text
                SSet = Field_List.Text & " = Round(" & Val(Text1.Text) & " / " & Field_List3.Text & ", " & Users_Digits & ")"

            Case "= Value + Field"

                List3.Visible = True

                Label5.Text = List1.Text & " = '" & Text1.Text & "' + " & List3.Text
                SSet = Field_List.Text & " = '" & Escape_Text(Text1.Text) & "' & " & Field_List3.Text

        End Select

    End Sub
    ''' <summary>
    ''' Asks for confirmation, then writes SSet plus audit columns to the Stock_A rows matching
    ''' SFilter, then updates the companion column for product type, currency or pricing method. On
    ''' Error Resume Next lets all steps run, and the error state is checked once at the end, so a
    ''' failure keeps the dialog open and shows the message.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        On Error Resume Next

        ' The OK/Cancel and Abort/Retry/Ignore style flags add up to the Yes/No/Cancel button set,
        ' and only a Yes answer continues.
        If MsgBox("Attention ! You will changing, you can't go back, are you sure of change ?", vbOKCancel + vbQuestion + vbAbortRetryIgnore, STitle) = vbYes Then

            ' Clears errors left by earlier statements, so the checks below see only errors raised
            ' during this save.
            Err.Clear()

            ' Every save stamps [LastDate] with today's date in S_Date format and sets [SP] to
            ' Change_To_String(False), both added to the user's own assignment.
            SSet = SSet & ", [LastDate] = '" & Format(Now.Date, S_Date) & "', [SP] = " & Change_To_String(False)

            Data_UpDate("Stock_A", SSet, SFilter)

            ' Each of the three drop-down columns below has a second column that is updated from
            ' the chosen value.
            Select Case Field_List.Text

                Case "[NoPecE]"

                    ' [NoPec] receives the selected caption converted by To_Arabic, not the
                    ' caption itself.
                    Data_UpDate("Stock_A", "[NoPec] = '" & Escape_Text(To_Arabic(List2.Text)) & "', [SP] = " & Change_To_String(False), SFilter)

                Case "[Money]"

                    Dim SMoney As String = ""

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Looks up the chosen currency's RMoney through a parameter and reads only
                        ' the first matching row.
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y] Where [Money] = @Money"
                        GSQLCmd.Parameters.Clear()
                        GSQLCmd.Parameters.AddWithValue("@Money", List2.Text)
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        SMoney = GDR("RMoney")
                        GDR.Close()
                        GSQLCmd.Parameters.Clear()
                    Else
                        If DatabaseType = DatabaseTypes.Access Then
                            ' OleDb binds "?" placeholders by position, so the parameter name is
                            ' not used for matching.
                            AccessCmd.CommandText = "SELECT * FROM [ACC_Y] Where [Money] = ?"
                            AccessCmd.Parameters.Clear()
                            AccessCmd.Parameters.AddWithValue("@Money", List2.Text)
                            AccessDR = AccessCmd.ExecuteReader
                            AccessDR.Read()
                            SMoney = AccessDR("RMoney")
                            AccessDR.Close()
                            AccessCmd.Parameters.Clear()
                        ElseIf DatabaseType = DatabaseTypes.MySql Then
                            MySQLCmd.CommandText = "SELECT * FROM ACC_Y Where Money = @Money"
                            MySQLCmd.Parameters.Clear()
                            MySQLCmd.Parameters.AddWithValue("@Money", List2.Text)
                            MyDR = MySQLCmd.ExecuteReader
                            MyDR.Read()
                            SMoney = MyDR("RMoney")
                            MyDR.Close()
                            MySQLCmd.Parameters.Clear()
                        End If
                    End If

                    ' RMoney is written only if nothing has failed so far, including the main
                    ' update and the lookup. A currency with no ACC_Y row makes the read throw,
                    ' which leaves [RMoney] unchanged.
                    If Err.Number = 0 Then
                        Data_UpDate("Stock_A", "[RMoney] = '" & Escape_Text(SMoney) & "', [SP] = " & Change_To_String(False), SFilter)
                    End If

                Case "[NoTKE]"

                    Data_UpDate("Stock_A", "[NoTK] = '" & Escape_Text(To_Arabic(List2.Text)) & "', [SP] = " & Change_To_String(False), SFilter)

            End Select

            ' Any error from the updates or the lookup reaches this check. The message is shown
            ' and the form stays open with its current choices.
            If Err.Number <> 0 Then
                MsgBox(Err.Description, vbCritical, STitle)
                Exit Sub
            End If

            ' Yes tells the caller that rows were changed, while Cancel_Button_Click returns
            ' Cancel.
            DialogResult = System.Windows.Forms.DialogResult.Yes

            Close()

        End If

    End Sub
    ''' <summary>
    ''' Closes the dialog without touching the database.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        DialogResult = System.Windows.Forms.DialogResult.Cancel

        Close()

    End Sub
    ''' <summary>
    ''' Filters keystrokes by column type. Numeric columns accept only backspace (8), minus (45),
    ''' point (46) and digits (48 to 57); because And binds tighter than Or, the digit range is
    ''' tested as one pair. Text columns reject the single quote.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress

        ' Reads the type by List1's index directly, which matches Types_List because the two lists
        ' are kept aligned.
        If Types_List.Items(List1.SelectedIndex) = "N" Then
            If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        Else
            If e.KeyChar = "'" Then
                e.Handled = True
            End If
        End If

    End Sub
End Class
