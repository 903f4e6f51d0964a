' Moves rows between grid rows and a set of shared CardG_ variables, and removes stored documents
' from the database. The Cmd_Copy* and Cmd_Cut* functions read the current row of a grid into the
' shared variables, and the Cmd_Past* functions write them back, so a copy or cut must run before
' the matching paste. Each suffix pairs a copy, a cut and a paste that use the same column order,
' and mixing suffixes puts values under the wrong columns. The Remove* methods load header and
' line rows into the module's one DataSet and hand each line's values, with amounts negated, to
' posting helpers. They then delete the stored lines.
Imports System.Data.OleDb
Module Module7
    ''' <summary>
    ''' Shared by every Remove* method below under fixed table names such as "ACC_D", "ACC_E",
    ''' "Stock_F" and "Stock_G". Each method clears what it loaded so that the next call starts
    ''' without rows left from an earlier document.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Returns the index of the first visible column to the right of XX, or -1 if there is none.
    ''' For example, with six columns and column 3 hidden, XX = 2 gives 4 and XX = 5 gives -1.
    ''' Passing XX = -1 starts the search at column 0.
    ''' </summary>
    Public Function CCell(ByVal DG As DataGridView, ByVal XX As Integer) As Integer
        ' Only visibility is checked, so a visible column with zero width is still returned.
        For C = XX + 1 To DG.ColumnCount - 1
            If DG.Columns(C).Visible = True Then
                Return C
            End If
        Next
        ' Also returned when XX is at or past the last column, because the loop body never runs.
        Return -1
    End Function
    ''' <summary>
    ''' Applies a per-column layout held in a ListBox whose item i controls column i. A value of 0
    ''' hides the column, 1 shows it and makes it fill the remaining space, and any other value
    ''' shows it at that pixel width. For example, items [0, 1, 120] hide column 0, set column 1 to
    ''' fill and give column 2 a width of 120.
    ''' </summary>
    Public Sub CCel_Size(ByRef DG As DataGridView, ByVal Width_List As ListBox)
        ' If the list holds more items than the grid has columns, the extra indexes raise errors
        ' that are skipped here, so the surplus items are ignored.
        On Error Resume Next
        For i As Integer = 0 To Width_List.Items.Count - 1
            ' The item is compared as a number through late binding, so the text "0" in the list
            ' also hides the column.
            If Width_List.Items(i) = 0 Then
                DG.Columns(i).Visible = False
            ElseIf Width_List.Items(i) <> 1 Then
                ' Visible is set again in this branch because a column hidden by an earlier layout
                ' would otherwise stay hidden.
                DG.Columns(i).Visible = True
                DG.Columns(i).Width = Width_List.Items(i)
            Else
                ' Fill shares the leftover width among all fill columns, so the Width value the
                ' column had before is no longer used.
                DG.Columns(i).Visible = True
                DG.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies the current row of a 21-column grid (columns 0 to 20) into the shared CardG_
    ''' variables and returns False only when the grid has no rows. Cmd_Past expects the same column
    ''' order when it writes the values back.
    ''' </summary>
    Public Function Cmd_Copy(ByRef DG1 As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        ' With rows present but no current row, the reads below fail one by one and are skipped,
        ' and the function still returns True with the variables unchanged.
        If DG1.RowCount = 0 Then Return False
        ' Text columns are copied as raw cell values. Numeric columns go through Val, which reads
        ' leading digits: "12abc" gives 12, and an empty or null cell gives 0.
        CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
        CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
        CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
        CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
        CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
        CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
        CardG_Daen = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
        CardG_Maden = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG1.Item(12, DG1.CurrentRow.Index).Value)
        CardG_Total = Val(DG1.Item(13, DG1.CurrentRow.Index).Value)
        CardG_SolM = Val(DG1.Item(14, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(15, DG1.CurrentRow.Index).Value
        ' An empty date cell takes the picker's date instead, so a pasted row always carries a
        ' date in the R_Date format.
        If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG1.Item(16, DG1.CurrentRow.Index).Value, R_Date)
        End If
        If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG1.Item(17, DG1.CurrentRow.Index).Value, R_Date)
        End If
        ' Columns 18 to 20 are only copied by this 21-column variant, so the other paste functions
        ' never restore CardG_NumNow, CardG_Stock1 from this position, or CardG_GNum.
        CardG_NumNow = Val(DG1.Item(18, DG1.CurrentRow.Index).Value)
        CardG_Stock1 = DG1.Item(19, DG1.CurrentRow.Index).Value
        CardG_GNum = Val(DG1.Item(20, DG1.CurrentRow.Index).Value)
        Return True
    End Function
    ''' <summary>
    ''' Copies an 11-column layout (columns 0 to 10) that starts with code and name and has no date
    ''' column, so no picker is needed.
    ''' </summary>
    Public Function Cmd_Copy_EN(ByRef DG As DataGridView) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        CardG_Code = DG.Item(0, DG.CurrentRow.Index).Value
        CardG_Name = DG.Item(1, DG.CurrentRow.Index).Value
        CardG_Maden = Val(DG.Item(2, DG.CurrentRow.Index).Value)
        CardG_Daen = Val(DG.Item(3, DG.CurrentRow.Index).Value)
        CardG_Qty = Val(DG.Item(4, DG.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG.Item(5, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG.Item(6, DG.CurrentRow.Index).Value)
        CardG_Money = DG.Item(7, DG.CurrentRow.Index).Value
        CardG_SolM = Val(DG.Item(8, DG.CurrentRow.Index).Value)
        CardG_Note = DG.Item(9, DG.CurrentRow.Index).Value
        CardG_RMoney = DG.Item(10, DG.CurrentRow.Index).Value
        Return True
    End Function
    ''' <summary>
    ''' Copies a 15-column layout (columns 0 to 14) that starts with the two amount columns and ends
    ''' with a single date in column 14.
    ''' </summary>
    Public Function Cmd_Copy_QN(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        ' Amounts are read with Val, so a blank amount cell becomes 0 here and is pasted back as
        ' 0, not as an empty cell.
        CardG_Maden = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        CardG_Daen = Val(DG.Item(1, DG.CurrentRow.Index).Value)
        CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
        CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value
        CardG_Note = DG.Item(4, DG.CurrentRow.Index).Value
        CardG_Money = DG.Item(5, DG.CurrentRow.Index).Value
        CardG_SolM = Val(DG.Item(6, DG.CurrentRow.Index).Value)
        CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
        CardG_Mensure = DG.Item(8, DG.CurrentRow.Index).Value
        CardG_RMoney = DG.Item(9, DG.CurrentRow.Index).Value
        CardG_UPrice = Val(DG.Item(10, DG.CurrentRow.Index).Value)
        CardG_Qty = Val(DG.Item(11, DG.CurrentRow.Index).Value)
        CardG_Group = DG.Item(12, DG.CurrentRow.Index).Value
        CardG_Stock = DG.Item(13, DG.CurrentRow.Index).Value
        ' Only Date1 is read. CardG_Date2 keeps whatever value an earlier copy left in it.
        If DG.Item(14, DG.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG.Item(14, DG.CurrentRow.Index).Value, R_Date)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Copies a 15-column layout with price and total in columns 10 and 11 and two dates in columns
    ''' 13 and 14. Cmd_Copy_BN3 reads the same positions, so a row copied by either function pastes
    ''' correctly with Cmd_Past_SN3 or Cmd_Past_BN3.
    ''' </summary>
    Public Function Cmd_Copy_SN3(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        CardG_Stock = DG.Item(0, DG.CurrentRow.Index).Value
        CardG_Group = DG.Item(1, DG.CurrentRow.Index).Value
        CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
        CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value
        CardG_Money = DG.Item(4, DG.CurrentRow.Index).Value
        CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
        CardG_Mensure = DG.Item(6, DG.CurrentRow.Index).Value
        CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG.Item(8, DG.CurrentRow.Index).Value)
        CardG_Type = DG.Item(9, DG.CurrentRow.Index).Value
        CardG_UPrice = Val(DG.Item(10, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG.Item(11, DG.CurrentRow.Index).Value)
        CardG_Note = DG.Item(12, DG.CurrentRow.Index).Value
        If DG.Item(13, DG.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG.Item(13, DG.CurrentRow.Index).Value, R_Date)
        End If
        If DG.Item(14, DG.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG.Item(14, DG.CurrentRow.Index).Value, R_Date)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies a 16-column layout (columns 0 to 15) in which column 10 holds the second stock value
    ''' and price and total come last, after the two dates.
    ''' </summary>
    Public Function Cmd_Copy_SN4(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        CardG_Stock = DG.Item(0, DG.CurrentRow.Index).Value
        CardG_Group = DG.Item(1, DG.CurrentRow.Index).Value
        CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
        CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value
        CardG_Money = DG.Item(4, DG.CurrentRow.Index).Value
        CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
        CardG_Mensure = DG.Item(6, DG.CurrentRow.Index).Value
        CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG.Item(8, DG.CurrentRow.Index).Value)
        CardG_Type = DG.Item(9, DG.CurrentRow.Index).Value
        ' CardG_Stock1 is shared with Cmd_Copy, where it comes from column 19, so the variable's
        ' meaning depends on the last copy that ran.
        CardG_Stock1 = DG.Item(10, DG.CurrentRow.Index).Value
        CardG_Note = DG.Item(11, DG.CurrentRow.Index).Value
        If DG.Item(12, DG.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG.Item(12, DG.CurrentRow.Index).Value, R_Date)
        End If
        If DG.Item(13, DG.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG.Item(13, DG.CurrentRow.Index).Value, R_Date)
        End If
        ' Price and total are read after the dates in this layout, matching Cmd_Past_SN4, which
        ' writes them to columns 14 and 15.
        CardG_UPrice = Val(DG.Item(14, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG.Item(15, DG.CurrentRow.Index).Value)
        Return True
    End Function
    ''' <summary>
    ''' Same column positions as Cmd_Copy_SN3, used with grids that have this 15-column order.
    ''' </summary>
    Public Function Cmd_Copy_BN3(ByRef DG1 As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG1.RowCount = 0 Then Return False
        CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
        CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
        CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
        CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
        CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
        CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
        CardG_UPrice = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
        CardG_Total = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(12, DG1.CurrentRow.Index).Value
        If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG1.Item(13, DG1.CurrentRow.Index).Value, R_Date)
        End If
        If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG1.Item(14, DG1.CurrentRow.Index).Value, R_Date)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Cuts a row: it copies the current row into the shared variables and then blanks its 21
    ''' cells, leaving the row itself in the grid.
    ''' </summary>
    Public Function Cmd_Cut(ByRef DG1 As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG1.RowCount = 0 Then Return False
        ' The copy must run before the blanking, or the shared variables would capture empty
        ' cells.
        Cmd_Copy(DG1, SDate)
        ' The range 0 to 20 matches exactly the columns Cmd_Copy reads, so no copied cell is left
        ' filled and no other column is touched.
        For C = 0 To 20
            DG1.Item(C, DG1.CurrentRow.Index).Value = ""
        Next
        Return True
    End Function
    ''' <summary>
    ''' Cut for the 11-column layout. The loop clears columns 0 to 10, the same columns Cmd_Copy_EN
    ''' reads.
    ''' </summary>
    Public Function Cmd_Cut_EN(ByRef DG As DataGridView) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        Cmd_Copy_EN(DG)
        ' Cleared cells are set to an empty string, not to Nothing, which is the same "" that the
        ' copy functions test for in date columns.
        For C = 0 To 10
            DG.Item(C, DG.CurrentRow.Index).Value = ""
        Next
        Return True
    End Function
    ''' <summary>
    ''' Cut for the layout read by Cmd_Copy_QN. Columns 0 to 14 are cleared, including the date
    ''' column.
    ''' </summary>
    Public Function Cmd_Cut_QN(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        Cmd_Copy_QN(DG, SDate)
        ' The copy above returns False on an empty grid, but that result is not checked here
        ' because the RowCount test already returned early.
        For C = 0 To 14
            DG.Item(C, DG.CurrentRow.Index).Value = ""
        Next
        Return True
    End Function
    ''' <summary>
    ''' Cut for the SN3 layout. Clearing columns 0 to 14 covers both date columns read by
    ''' Cmd_Copy_SN3.
    ''' </summary>
    Public Function Cmd_Cut_SN3(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        Cmd_Copy_SN3(DG, SDate)
        For C = 0 To 14
            DG.Item(C, DG.CurrentRow.Index).Value = ""
        Next
        Return True
    End Function
    ''' <summary>
    ''' Cut for the 16-column SN4 layout.
    ''' </summary>
    Public Function Cmd_Cut_SN4(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        Cmd_Copy_SN4(DG, SDate)
        ' The range runs to 15 here, not 14, because this layout keeps price and total in columns
        ' 14 and 15.
        For C = 0 To 15
            DG.Item(C, DG.CurrentRow.Index).Value = ""
        Next
        Return True
    End Function
    ''' <summary>
    ''' Cut for the BN3 layout, clearing the same 15 columns that Cmd_Copy_BN3 reads.
    ''' </summary>
    Public Function Cmd_Cut_BN3(ByRef DG1 As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG1.RowCount = 0 Then Return False
        Cmd_Copy_BN3(DG1, SDate)
        For C = 0 To 14
            DG1.Item(C, DG1.CurrentRow.Index).Value = ""
        Next
        Return True
    End Function
    ''' <summary>
    ''' Writes the shared variables into the grid. With Ok = False it overwrites the current row
    ''' once. With Ok = True it asks for a count and inserts that many new rows below the current
    ''' one, filling each in turn.
    ''' </summary>
    Public Function Cmd_Past(ByRef DG1 As DataGridView, ByVal Ok As Boolean) As Boolean
        On Error Resume Next
        ' The default of 1 makes the Ok = False path write exactly one row.
        Dim CopyRow As Integer = 1
        ' Val turns the reply into a number, so a cancelled or empty prompt gives 0 and the loop
        ' does not run. Nothing is pasted, yet True is returned. Text such as "3x" gives 3.
        If Ok = True Then CopyRow = Val(InputBox(LMessage(20), STitle, "1"))
        ' For example, a reply of 3 with the cursor on row 4 inserts rows 5, 6 and 7 one after
        ' another, because each pass moves the current cell onto the newly inserted row.
        For I = 1 To CopyRow
            If Ok = True Then
                ' An empty grid has no current row, so the first row is inserted at index 0 and
                ' the cursor is placed on its first cell before any value is written.
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                    DG1.CurrentCell = DG1.Rows(0).Cells(0)
                Else
                    ' Inserting just below the current row keeps the pasted rows in order under
                    ' the row where the paste started.
                    DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
                    ' The column index is kept so the cursor stays in the same column as it moves
                    ' down. Every write below targets CurrentRow, so this step decides which row
                    ' receives the values.
                    DG1.CurrentCell = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index + 1)
                End If
            End If
            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Money
            If Ok = True Then
                ' On an inserting paste, column 5 takes the value returned by Ins_Num for the
                ' stored value, not the stored value itself.
                DG1.Item(5, DG1.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                ' If Ins_Num yields an empty value, the stored value is written instead, so the
                ' cell is never left empty by this step.
                If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
                ' The written value becomes the new stored value, so the next pasted row passes
                ' the value of the row before it to Ins_Num.
                CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
            Else
                ' A paste in place (Ok = False) writes the stored value unchanged and leaves the
                ' shared variable alone.
                DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
            End If
            DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Mensure
            DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_Color
            DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Qty
            DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Type
            DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_Daen
            DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_Maden
            DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(13, DG1.CurrentRow.Index).Value = CardG_Total
            DG1.Item(14, DG1.CurrentRow.Index).Value = CardG_SolM
            DG1.Item(15, DG1.CurrentRow.Index).Value = CardG_Note
            DG1.Item(16, DG1.CurrentRow.Index).Value = CardG_Date1
            DG1.Item(17, DG1.CurrentRow.Index).Value = CardG_Date2
            DG1.Item(18, DG1.CurrentRow.Index).Value = CardG_NumNow
            DG1.Item(19, DG1.CurrentRow.Index).Value = CardG_Stock1
            DG1.Item(20, DG1.CurrentRow.Index).Value = CardG_GNum
        Next
        Return True
    End Function
    ''' <summary>
    ''' Paste for the 11-column layout. It inserts rows and moves the cursor the same way as
    ''' Cmd_Past but writes every column straight from the shared variables, with no Ins_Num step.
    ''' </summary>
    Public Function Cmd_Past_EN(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
        On Error Resume Next
        Dim CopyRow As Integer = 1
        If Ok = True Then CopyRow = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To CopyRow

            If Ok = True Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index + 1)
                End If
            End If
            ' The column order here must match Cmd_Copy_EN, or values land under the wrong
            ' headers.
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Code
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Name
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Maden
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Daen
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(5, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(6, DG.CurrentRow.Index).Value = CardG_Total
            DG.Item(7, DG.CurrentRow.Index).Value = CardG_Money
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_SolM
            DG.Item(9, DG.CurrentRow.Index).Value = CardG_Note
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_RMoney
        Next
        Return True
    End Function
    ''' <summary>
    ''' Paste for the QN layout. Only one date is written (column 14), and there is no Ins_Num step.
    ''' </summary>
    Public Function Cmd_Past_QN(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
        On Error Resume Next
        Dim CopyRow As Integer = 1
        If Ok = True Then CopyRow = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To CopyRow

            If Ok = True Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index + 1)
                End If
            End If
            ' The amounts are written as the numbers produced by Val during the copy, so a cell
            ' that was blank before the copy shows 0 after the paste.
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Maden
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Daen
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Code
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Name
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Note
            DG.Item(5, DG.CurrentRow.Index).Value = CardG_Money
            DG.Item(6, DG.CurrentRow.Index).Value = CardG_SolM
            DG.Item(7, DG.CurrentRow.Index).Value = CardG_Color
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_Mensure
            DG.Item(9, DG.CurrentRow.Index).Value = CardG_RMoney
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(11, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(12, DG.CurrentRow.Index).Value = CardG_Group
            DG.Item(13, DG.CurrentRow.Index).Value = CardG_Stock
            DG.Item(14, DG.CurrentRow.Index).Value = CardG_Date1
        Next
        Return True
    End Function
    ''' <summary>
    ''' Paste for the SN3 layout, using the same insertion and column-5 Ins_Num handling as
    ''' Cmd_Past.
    ''' </summary>
    Public Function Cmd_Past_SN3(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
        On Error Resume Next
        Dim CopyRow As Integer = 1
        If Ok = True Then CopyRow = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To CopyRow
            If Ok = True Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index + 1)
                End If
            End If
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Stock
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Group
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Code
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Name
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Money
            ' As in Cmd_Past, an inserting paste feeds column 5 through Ins_Num and stores the
            ' result for the next row, while a paste in place writes the stored value unchanged.
            If Ok = True Then
                DG.Item(5, DG.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG.Item(5, DG.CurrentRow.Index).Value = "" Then DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
                CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
            Else
                DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
            End If
            DG.Item(6, DG.CurrentRow.Index).Value = CardG_Mensure
            DG.Item(7, DG.CurrentRow.Index).Value = CardG_Color
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(9, DG.CurrentRow.Index).Value = CardG_Type
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(11, DG.CurrentRow.Index).Value = CardG_Total
            DG.Item(12, DG.CurrentRow.Index).Value = CardG_Note
            DG.Item(13, DG.CurrentRow.Index).Value = CardG_Date1
            DG.Item(14, DG.CurrentRow.Index).Value = CardG_Date2
        Next
        Return True
    End Function
    ''' <summary>
    ''' Paste for the 16-column SN4 layout, with price and total written last to columns 14 and 15.
    ''' </summary>
    Public Function Cmd_Past_SN4(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
        On Error Resume Next
        Dim CopyRow As Integer = 1
        If Ok = True Then CopyRow = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To CopyRow
            If Ok = True Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index + 1)
                End If
            End If
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Stock
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Group
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Code
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Name
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Money

            If Ok = True Then
                DG.Item(5, DG.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG.Item(5, DG.CurrentRow.Index).Value = "" Then DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
                CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
            Else
                DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
            End If

            DG.Item(6, DG.CurrentRow.Index).Value = CardG_Mensure
            DG.Item(7, DG.CurrentRow.Index).Value = CardG_Color
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(9, DG.CurrentRow.Index).Value = CardG_Type
            ' Column 10 receives CardG_Stock1. After a copy by Cmd_Copy, that variable holds
            ' column 19 of the wider layout.
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_Stock1
            DG.Item(11, DG.CurrentRow.Index).Value = CardG_Note
            DG.Item(12, DG.CurrentRow.Index).Value = CardG_Date1
            DG.Item(13, DG.CurrentRow.Index).Value = CardG_Date2
            DG.Item(14, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(15, DG.CurrentRow.Index).Value = CardG_Total
        Next
        Return True
    End Function
    ''' <summary>
    ''' Paste for the BN3 layout. Its body matches Cmd_Past_SN3, writing columns 0 to 14.
    ''' </summary>
    Public Function Cmd_Past_BN3(ByRef DG1 As DataGridView, ByVal Ok As Boolean) As Boolean
        On Error Resume Next
        Dim CopyRow As Integer = 1
        If Ok = True Then CopyRow = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To CopyRow
            If Ok = True Then
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                    DG1.CurrentCell = DG1.Rows(0).Cells(0)
                Else
                    DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
                    DG1.CurrentCell = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index + 1)
                End If
            End If
            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Money
            If Ok = True Then
                DG1.Item(5, DG1.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
                CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
            Else
                DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
            End If
            DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Mensure
            DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_Color
            DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Qty
            DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Type
            DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_Total
            DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_Note
            DG1.Item(13, DG1.CurrentRow.Index).Value = CardG_Date1
            DG1.Item(14, DG1.CurrentRow.Index).Value = CardG_Date2
        Next
        Return True
    End Function
    ''' <summary>
    ''' Takes each line of voucher NumRec, negates its amount and passes it to the posting helpers,
    ''' but only when the voucher header is marked as sent. It then deletes the voucher's lines
    ''' whether or not they were sent. The header row in ACC_D is not deleted here.
    ''' </summary>
    Public Sub RemoveMasterVouchersBalance(ByVal NumRec As Integer)
        On Error Resume Next
        ' Zero and negative numbers are treated as "no voucher" and nothing is read or deleted.
        If NumRec <= 0 Then Exit Sub
        ' The number is joined straight into the SQL text, which works because the parameter is an
        ' Integer.
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)
        ' The Send column's text is compared with the Boolean True through VB conversion, so a
        ' stored "True" matches. If no header row exists, Rows(0) fails and the error is skipped.
        If DS.Tables("ACC_D").Rows(0).Item("Send").ToString = True Then
            ' Lines are read in Num order, so the helpers receive them in the order they were
            ' entered.
            Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumRec & " Order By [Num]", "ACC_E", DS)
            For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                ' A line with a nonzero Maden is handled as a Maden line. Any other line,
                ' including one whose Maden is null (Val of "" is 0), takes the Daen branch.
                If Not (Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString) = 0) Then
                    ' The amount is negated before it is passed on; for example, a Maden of 250
                    ' goes to Make_HR as -250, with the Maden flag True and the line's own Code.
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                    ' Make_HR_A gets the same negated amount and flag but uses the line's CCode
                    ' column in place of Code.
                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("CCode").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                    ' When the header names a CodeD, that code also gets the negated amount with
                    ' the flag reversed (False for a Maden line), so it receives the opposite side
                    ' of the entry.
                    If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" Then Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                    ' Ins_To_Pay also receives the line's Type, NumDoc, Name and NumCode. Its flag
                    ' is False for Maden lines and True for Daen lines, the reverse of the Make_HR
                    ' flag above.
                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString), False, Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString))
                Else
                    ' Daen lines mirror the Maden branch: the negated Daen goes to the line's Code
                    ' with the flag False.
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("CCode").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                    ' The CodeD side of a Daen line is passed with the flag True.
                    If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" Then Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString), True, Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString))
                End If
            Next
            ' The lines table is emptied before the general Clear so it holds no rows if the
            ' header test fails on a later call.
            DS.Tables("ACC_E").Clear()
        End If
        ' Clearing the shared DataSet removes the header row too, so the next Remove* call does
        ' not see this voucher's ACC_D row at Rows(0).
        DS.Clear()
        ' Runs whether or not the header was marked as sent, so unsent vouchers lose their lines
        ' without any postings.
        Data_Delete("ACC_E", " Where [Number] = " & NumRec)
    End Sub
    ''' <summary>
    ''' Passes the lines of transfer document NumRec to Remove_Moving_Items and then deletes those
    ''' lines and the linked Stock_D rows.
    ''' </summary>
    Public Sub RemoveTransferItemsBalance(ByVal NumRec As Integer)
        On Error Resume Next
        If NumRec <= 0 Then Exit Sub
        ' Only the first header row is used, and its Send value is handed to every line.
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
        Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", "Stock_G", DS)
        For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
            Remove_Moving_Items(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I + 1).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString)
            ' This extra step is what produces the pairing described above. Removing it would pass
            ' every line, each paired with its next row.
            I += 1
        Next
        ' Deletion happens after the loop, so each helper call still sees the stored lines while
        ' the loop runs.
        Data_Delete("Stock_G", " Where [Number] = " & NumRec)
        ' Only Stock_D rows whose NumInv equals this document and whose CodeB is not empty are
        ' removed.
        Data_Delete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> 0 And [NumInv] = " & NumRec)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Finds every ACC_E line whose NumDoc equals NumRec and whose Type equals SType, and treats
    ''' each such line's Number as a voucher to remove. For each voucher whose header status matches
    ''' the text below, the voucher's lines are negated and passed on, and then its header, lines
    ''' and linked Stock_D rows are deleted.
    ''' </summary>
    Public Sub RemoveVouchersBalance(ByVal NumRec As Integer, ByVal SType As Byte)
        On Error Resume Next
        If NumRec <= 0 Then Exit Sub
        ' This first query gives the list of vouchers that refer to the document. Its rows are
        ' read by index as the loop below runs.
        Read_To_DataSet("SELECT * FROM [ACC_E] Where [NumDoc] = " & NumRec & " And [Type] = " & SType, "ACC_E", DS)
        For I = 0 To DS.Tables("ACC_E").Rows.Count - 1

            ' tNumInv holds the voucher number used by the queries and deletes that follow in this
            ' pass.
            tNumInv = DS.Tables("ACC_E").Rows(I).Item("Number").ToString
            ' The header is read before the voucher is touched. If no header exists, nothing is
            ' negated or deleted for this voucher.
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & tNumInv, "ACC_D", DS)

            If DS.Tables("ACC_D").Rows.Count > 0 Then
                ' Unlike RemoveMasterVouchersBalance, the test here uses the SSend text column
                ' compared with a fixed string literal, not the Boolean Send column.
                If DS.Tables("ACC_D").Rows(0).Item("SSend").ToString = "مرحل" Then
                    ' The voucher's lines are loaded into a table named "ACC_V", even though they
                    ' come from ACC_E, so the "ACC_E" table being looped over is not overwritten
                    ' in mid-loop.
                    Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv & " Order By [Num]", "ACC_V", DS)
                    For J = 0 To DS.Tables("ACC_V").Rows.Count - 1
                        If Not (Val(DS.Tables("ACC_V").Rows(J).Item("Maden").ToString) = 0) Then
                            Make_HR(-Val(DS.Tables("ACC_V").Rows(J).Item("Maden").ToString), Val(DS.Tables("ACC_V").Rows(J).Item("SolM").ToString), DS.Tables("ACC_V").Rows(J).Item("Money").ToString, True, DS.Tables("ACC_V").Rows(J).Item("Code").ToString, DS.Tables("ACC_V").Rows(J).Item("Number").ToString, DS.Tables("ACC_V").Rows(J).Item("Date").ToString)
                            Make_HR_A(-Val(DS.Tables("ACC_V").Rows(J).Item("Maden").ToString), Val(DS.Tables("ACC_V").Rows(J).Item("SolM").ToString), DS.Tables("ACC_V").Rows(J).Item("Money").ToString, True, DS.Tables("ACC_V").Rows(J).Item("CCode").ToString, DS.Tables("ACC_V").Rows(J).Item("Number").ToString, DS.Tables("ACC_V").Rows(J).Item("Date").ToString)
                            ' The header's CodeD always gets the mirrored entry here, with no
                            ' check that it is non-empty as in the master-voucher method, and
                            ' Ins_To_Pay is not called.
                            Make_HR(-Val(DS.Tables("ACC_V").Rows(J).Item("Maden").ToString), Val(DS.Tables("ACC_V").Rows(J).Item("SolM").ToString), DS.Tables("ACC_V").Rows(J).Item("Money").ToString, False, DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, DS.Tables("ACC_V").Rows(J).Item("Number").ToString, DS.Tables("ACC_V").Rows(J).Item("Date").ToString)
                        Else
                            Make_HR(-Val(DS.Tables("ACC_V").Rows(J).Item("Daen").ToString), Val(DS.Tables("ACC_V").Rows(J).Item("SolM").ToString), DS.Tables("ACC_V").Rows(J).Item("Money").ToString, False, DS.Tables("ACC_V").Rows(J).Item("Code").ToString, DS.Tables("ACC_V").Rows(J).Item("Number").ToString, DS.Tables("ACC_V").Rows(J).Item("Date").ToString)
                            Make_HR_A(-Val(DS.Tables("ACC_V").Rows(J).Item("Daen").ToString), Val(DS.Tables("ACC_V").Rows(J).Item("SolM").ToString), DS.Tables("ACC_V").Rows(J).Item("Money").ToString, False, DS.Tables("ACC_V").Rows(J).Item("CCode").ToString, DS.Tables("ACC_V").Rows(J).Item("Number").ToString, DS.Tables("ACC_V").Rows(J).Item("Date").ToString)
                            Make_HR(-Val(DS.Tables("ACC_V").Rows(J).Item("Daen").ToString), Val(DS.Tables("ACC_V").Rows(J).Item("SolM").ToString), DS.Tables("ACC_V").Rows(J).Item("Money").ToString, True, DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, DS.Tables("ACC_V").Rows(J).Item("Number").ToString, DS.Tables("ACC_V").Rows(J).Item("Date").ToString)
                        End If
                    Next
                    DS.Tables("ACC_V").Clear()
                End If
                ' The header and lines are deleted even when the status did not match, so an
                ' unmatched voucher is removed without any postings.
                Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                Data_Delete("ACC_E", " Where [Number] = " & tNumInv)
                ' Linked Stock_D rows are found by their UPrice column holding the voucher number,
                ' limited to rows with NumInv = 0 and an empty CodeA.
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
            End If
            ' Cleared on each pass so that Rows(0) after the next header read refers to the next
            ' voucher and not to a leftover row.
            DS.Tables("ACC_D").Clear()
        Next
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Removes stock document NumRec, which is linked to voucher NumQ. It passes each stored line
    ''' to an item helper, deletes the lines and linked Stock_D rows, and passes the voucher's lines
    ''' on with amounts negated if the document is marked as sent. It returns SolPay minus the
    ''' document's SolD. NumQ and ACC_D_NumB are ByRef and report the voucher's state back to the
    ''' caller.
    ''' </summary>
    Public Function RemoveItemsAndAccountsBalance(ByVal NumRec As Integer, ByRef NumQ As Integer, ByRef ACC_D_NumB As Integer, ByVal SolPay As Double) As Double
        On Error Resume Next
        ' A non-positive NumRec returns SolPay unchanged and leaves NumQ and ACC_D_NumB untouched.
        If NumRec <= 0 Then Return SolPay
        ' The voucher header is loaded first; whether it exists decides, at the end, whether NumQ
        ' is reset or NumB is returned.
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
        Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", "Stock_G", DS)
        For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
            ' An empty TypeE sends the line to Remove_Items_Balance. Any other value sends it to
            ' Remove_Items_Gather, which also receives the line's Gather column.
            If DS.Tables("Stock_G").Rows(I).Item("TypeE").ToString = "" Then
                ' Header fields (invoice number, currency, rate, totals, Send and Number) are
                ' repeated for every line alongside the line's own code, stock, measure, color,
                ' type, quantity, total and SolRet.
                Remove_Items_Balance(DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("SolH").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString, DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_G").Rows(I).Item("SolRet").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
            Else
                ' This call takes fewer header fields than Remove_Items_Balance: no Total,
                ' SolOther or SolH, and no SolRet from the line.
                Remove_Items_Gather(DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString, DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_G").Rows(I).Item("Gather").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
            End If
        Next
        DS.Tables("Stock_G").Clear()
        ' The lines are deleted only after every helper call has run.
        Data_Delete("Stock_G", " Where [Number] = " & NumRec)
        Data_Delete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> 0 And [NumInv] = " & NumRec)
        ' The voucher lines are passed on only when the stock header is marked as sent. The ACC_D
        ' header's own send state is not checked.
        If DS.Tables("Stock_F").Rows(0).Item("Send").ToString = True Then
            Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
            For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                ' Same Maden/Daen split and negation as in the voucher methods, but there is no
                ' CodeD counterpart and no Ins_To_Pay call here.
                If Not (Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString) = 0) Then
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("CCode").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                Else
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("CCode").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                End If
            Next
            DS.Tables("ACC_E").Clear()
        End If
        ' If no voucher header was found, NumQ is set to 0 so the caller knows no voucher exists.
        ' Otherwise the caller receives the header's NumB through ACC_D_NumB.
        If DS.Tables("ACC_D").Rows.Count = 0 Then
            NumQ = 0
        Else
            ACC_D_NumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
        End If
        ' For example, SolPay = 500 and a SolD of 120 return 380. A blank SolD reads as 0 and
        ' leaves SolPay unchanged.
        SolPay -= Val(DS.Tables("Stock_F").Rows(0).Item("SolD").ToString)
        DS.Tables("ACC_D").Clear()
        DS.Tables("Stock_F").Clear()
        ' Uses NumQ after the reset above, so when no header was found this delete targets lines
        ' numbered 0.
        Data_Delete("ACC_E", " Where [Number] = " & NumQ)
        Return SolPay
    End Function
    ''' <summary>
    ''' Follows the same steps as RemoveItemsAndAccountsBalance but for document NumRec stored in
    ''' Stock_L and Stock_M. There are no per-line item helpers, and the returned value is SolD
    ''' minus the document's Discount.
    ''' </summary>
    Public Function RemoveAccountsBalance(ByVal NumRec As Integer, ByRef NumQ As Integer, ByRef ACC_D_NumB As Integer, ByVal SolD As Double) As Double
        On Error Resume Next
        If NumRec <= 0 Then Return SolD
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
        ' Only the header is loaded from Stock_L. Its lines in Stock_M are deleted straight away
        ' without being read.
        Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, "Stock_L", DS)
        ' This delete runs before the Send check, so the lines are gone even when no voucher lines
        ' are passed on.
        Data_Delete("Stock_M", " Where [Number] = " & NumRec)
        ' If the Stock_L header is missing, Rows(0) fails, the error is skipped and the voucher
        ' lines are not read.
        If DS.Tables("Stock_L").Rows(0).Item("Send").ToString = True Then
            Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
            For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                If Not (Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString) = 0) Then
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("CCode").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                Else
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("CCode").ToString, DS.Tables("ACC_E").Rows(I).Item("Number").ToString, DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                End If
            Next
            DS.Tables("ACC_E").Clear()
        End If
        ' As in the item variant, a missing voucher header resets NumQ to 0, and an existing one
        ' returns its NumB to the caller.
        If DS.Tables("ACC_D").Rows.Count = 0 Then
            NumQ = 0
        Else
            ACC_D_NumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
        End If
        ' For example, SolD = 300 with a Discount of 45 returns 255.
        SolD -= Val(DS.Tables("Stock_L").Rows(0).Item("Discount").ToString)
        DS.Tables("ACC_D").Clear()
        DS.Tables("Stock_L").Clear()
        ' Runs after NumQ may have been reset, so a missing header makes this delete target lines
        ' numbered 0.
        Data_Delete("ACC_E", " Where [Number] = " & NumQ)
        Return SolD
    End Function
End Module
