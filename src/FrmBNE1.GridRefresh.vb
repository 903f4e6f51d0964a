Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the editor over the current cell of DG2: ACombo2 for A = 1, Text2 for A = 2. The
    ''' cell is kept in LastCol and LastRow, where PSetCellValue writes the edit back, and
    ''' bDoNotEdit stays True while the editor is open.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG2.CurrentCell.RowIndex
        LastCol = DG2.CurrentCell.ColumnIndex
        Dim R As Rectangle = DG2.GetCellDisplayRectangle(LastCol, LastRow, True)
        Dim Editor As Control = Text2
        If A = 1 Then Editor = ACombo2
        Editor.Size = DG2.CurrentCell.Size
        Editor.Left = R.Left + DG2.Left
        Editor.Top = R.Top + DG2.Top
        Editor.BackColor = DG2.CurrentCell.Style.BackColor
        Editor.ForeColor = DG2.CurrentCell.Style.ForeColor
        Editor.Visible = True
        Editor.Focus()
    End Sub

    ''' <summary>
    ''' Index 1 fills DG1 with the item's quantities in each warehouse (Stock_B): opening, in, out
    ''' and now, each in the first and second unit, read from the U columns (unposted included)
    ''' when US is "U", and their sums into FNum1 to NumNow2. Index 2 fills DG2 with the item's
    ''' component lines (Stock_C) in the columns S_Save writes, the price type in English, then 50
    ''' empty rows for new lines.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        Dim R As Integer = -1
        Dim k As Integer
        Dim Sum(8) As Double
        Dim Fields() As String = {"", "FNum1", "FNum2", "NumIn1", "NumIn2", "NumOut1", "NumOut2", "NumNow1", "NumNow2"}

        If Index = 1 Then
            With DG1
                .ColumnCount = 9
                .Columns(0).HeaderText = "Warehouse"
                For k = 1 To 7 Step 2
                    .Columns(k).HeaderText = Type1.Text
                    .Columns(k + 1).HeaderText = Type2.Text
                Next
                .Rows.Clear()
                Read_NumRec("SELECT * FROM [Stock_B] Where [Number] = @Number Order By [Stock]", "Stock_B")
                DG_Size(1)
                For Each Row As DataRow In DS.Tables("Stock_B").Rows
                    .RowCount += 1
                    R += 1
                    .Item(0, R).Value = Row("Stock").ToString
                    For k = 1 To 8
                        Add_To_DG(1, R, k, Val(Row(US & Fields(k)).ToString), 0)
                        Sum(k) += Val(Row(US & Fields(k)).ToString)
                    Next
                Next
                DS.Tables("Stock_B").Clear()
            End With
            FNum1.Text = Math.Round(Sum(1), Users_Digits)
            FNum2.Text = Math.Round(Sum(2), Users_Digits)
            NumIn1.Text = Math.Round(Sum(3), Users_Digits)
            NumIn2.Text = Math.Round(Sum(4), Users_Digits)
            NumOut1.Text = Math.Round(Sum(5), Users_Digits)
            NumOut2.Text = Math.Round(Sum(6), Users_Digits)
            NumNow1.Text = Math.Round(Sum(7), Users_Digits)
            NumNow2.Text = Math.Round(Sum(8), Users_Digits)

        ElseIf Index = 2 Then
            With DG2
                .ColumnCount = 10
                .Columns(0).HeaderText = "Product Code"
                .Columns(1).HeaderText = "Product Name"
                .Columns(2).HeaderText = "Size"
                .Columns(3).HeaderText = "Color"
                .Columns(4).HeaderText = "Price Type"
                .Columns(5).HeaderText = "Qty"
                .Columns(6).HeaderText = "Type"
                .Columns(7).HeaderText = "Unit Price"
                .Columns(8).HeaderText = "Total Amount"
                .Rows.Clear()
                ' S_Save replaces only the lines with a nonzero NumCode, so only those are shown.
                Read_NumRec("SELECT * FROM [Stock_C] Where [Number] = @Number And [NumCode] <> 0", "Stock_C")
                DG_Size(2)
                For Each Row As DataRow In DS.Tables("Stock_C").Rows
                    .RowCount += 1
                    R += 1
                    .Rows(R).HeaderCell.Value = (R + 1).ToString
                    .Item(0, R).Value = Row("Code").ToString
                    .Item(1, R).Value = Row("Name").ToString
                    .Item(2, R).Value = Row("Mensure").ToString
                    .Item(3, R).Value = Row("Color").ToString
                    .Item(4, R).Value = To_English(Row("TPrice").ToString)
                    .Item(5, R).Value = Row("Qty").ToString
                    .Item(6, R).Value = Row("Type").ToString
                    .Item(7, R).Value = Row("UPrice").ToString
                    .Item(8, R).Value = Row("Total").ToString
                Next
                .RowCount += 50
                DS.Tables("Stock_C").Clear()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Reads into DS table STable the rows of SQL, whose @Number is bound to NumRec, on the
    ''' connection of DatabaseType (Access binds "?" by position).
    ''' </summary>
    Private Sub Read_NumRec(ByVal SQL As String, ByVal STable As String)
        If DatabaseType = DatabaseTypes.SQLServer Then
            Dim DA As New SqlClient.SqlDataAdapter(SQL, GSQLConnection)
            DA.SelectCommand.Parameters.AddWithValue("@Number", NumRec)
            DA.Fill(DS, STable)
        ElseIf DatabaseType = DatabaseTypes.Access Then
            Dim DA As New OleDb.OleDbDataAdapter(Replace(SQL, "@Number", "?"), AccessConnection)
            DA.SelectCommand.Parameters.AddWithValue("@Number", NumRec)
            DA.Fill(DS, STable)
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Dim DA As New MySql.Data.MySqlClient.MySqlDataAdapter(Replace_MySql(SQL), MySQLConnection)
            DA.SelectCommand.Parameters.AddWithValue("@Number", NumRec)
            DA.Fill(DS, STable)
        End If
    End Sub

End Class
