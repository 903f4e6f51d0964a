''' <summary>
''' Builds a daily breakdown grid with one row per item from the summary query US and one column per
''' calendar day from F_Date to T_Date. Load first sizes the form to the main window, then runs Ref,
''' which adds the columns, reads the summary rows into DT and runs one query per item per day into
''' DT1. DT1 is reused and cleared after each day. Each day's cell holds that day's SQtyOut, or 0
''' when the query returns nothing. The finished grid can be handed to ExpExcelA for export.
''' </summary>
Public Class FrmBNA47
    Dim DS As New DataSet
    Dim DT As New DataTable
    Dim DT1 As New DataTable

    ''' <summary>
    ''' The old grid width and form height are saved before resizing so the growth can be applied to
    ''' the grid and buttons. For example, a height change from 500 to 700 gives I = 200, so the
    ''' grid grows by 200 and both buttons move down by 200. Because of On Error Resume Next, any
    ''' step that fails is skipped and the rest still run.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Top = 20
        Left = 20
        Dim J As Integer = DG.Width
        Dim I As Integer = Me.Height
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        DG.Width = Width - 40
        J = DG.Width - J
        I = Me.Height - I
        DG.Height = DG.Height + I
        CmdXLS.Top = CmdXLS.Top + I
        CmdExit.Top = CmdExit.Top + I
        CmdXLS.Left = CmdXLS.Left + J
    End Sub

    Private Sub Ref()
        On Error GoTo ErrHandler
        Dim I As Integer = 0
        Dim W As String = ""
        ' D walks from F_Date to T_Date inclusive; if F_Date is after T_Date, no day columns are
        ' added and the per-day loop below never runs.
        Dim D As Date = F_Date
        Me.Cursor = Cursors.WaitCursor
        With DG
            .ColumnCount = 5
            .Columns(0).HeaderText = "المجموعة"
            .Columns(1).HeaderText = "رمز المادة"
            .Columns(2).HeaderText = "إسم المادة"
            .Columns(3).HeaderText = "الكمية الإجمالية"
            .Columns(4).HeaderText = "القيمة الإجمالية"
            ' Each day adds one column after the five fixed ones. A three-day range gives eight
            ' columns, with days at indexes 5, 6 and 7, and a header of a weekday label plus the
            ' date.
            While (D <= T_Date)
                .ColumnCount = .ColumnCount + 1
                Select Case D.DayOfWeek
                    Case Is = DayOfWeek.Saturday
                        .Columns(.ColumnCount - 1).HeaderText = "السبت" & vbCrLf & D
                    Case Is = DayOfWeek.Sunday
                        .Columns(.ColumnCount - 1).HeaderText = "الأحد" & vbCrLf & D
                    Case Is = DayOfWeek.Monday
                        .Columns(.ColumnCount - 1).HeaderText = "الإثنين" & vbCrLf & D
                    Case Is = DayOfWeek.Tuesday
                        .Columns(.ColumnCount - 1).HeaderText = "الثلاثاء" & vbCrLf & D
                    Case Is = DayOfWeek.Wednesday
                        .Columns(.ColumnCount - 1).HeaderText = "الأربعاء" & vbCrLf & D
                    Case Is = DayOfWeek.Thursday
                        .Columns(.ColumnCount - 1).HeaderText = "الخميس" & vbCrLf & D
                    Case Is = DayOfWeek.Friday
                        .Columns(.ColumnCount - 1).HeaderText = "الجمعة" & vbCrLf & D
                End Select
                D = DateAdd("D", 1, D)
            End While

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd = New SqlClient.SqlCommand(US, GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDb.OleDbCommand(US, AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand(US, MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT.Load(MyDR)
                MyDR.Close()
            End If
            Dim J As Integer
            ' Grid row J is filled from DT row J, so the grid rows follow the order of the US
            ' result.
            For J = 0 To DT.Rows.Count - 1
                .RowCount = .RowCount + 1
                .Item(0, J).Value = DT.Rows(J).Item("SGroup").ToString
                .Item(1, J).Value = DT.Rows(J).Item("G_Code").ToString
                .Item(2, J).Value = DT.Rows(J).Item("G_Name").ToString
                ' Val turns text that is not numeric into 0 before rounding to Users_Digits
                ' places.
                .Item(3, J).Value = Math.Round(Val(DT.Rows(J).Item("SQtyOut").ToString), Users_Digits)
                .Item(4, J).Value = Math.Round(Val(DT.Rows(J).Item("SumOut").ToString), Users_Digits)
                D = F_Date
                I = 5
                While (D <= T_Date)
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' The date is put into the SQL text with the R_Date format, while the item
                        ' code is passed as a parameter. Access needs # around dates and a
                        ' positional ? instead of a named parameter.
                        W = " And [Date] = '" & Format(D, R_Date) & "' And G_Code = @G_Code"
                        GSQLCmd = New SqlClient.SqlCommand(SQty1 & W & SQty2, GSQLConnection)
                        GSQLCmd.Parameters.AddWithValue("@G_Code", .Item(1, J).Value)
                        GDR = GSQLCmd.ExecuteReader
                        DT1.Load(GDR)
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        W = " And [Date] = #" & Format(D, R_Date) & "# And G_Code = ?"
                        AccessCmd = New OleDb.OleDbCommand(SQty1 & W & SQty2, AccessConnection)
                        AccessCmd.Parameters.AddWithValue("?", .Item(1, J).Value)
                        AccessDR = AccessCmd.ExecuteReader
                        DT1.Load(AccessDR)
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        W = " And Date = '" & Format(D, R_Date) & "' And G_Code = @G_Code"
                        MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand(SQty1 & W & SQty2, MySQLConnection)
                        MySQLCmd.Parameters.AddWithValue("@G_Code", .Item(1, J).Value)
                        MyDR = MySQLCmd.ExecuteReader
                        DT1.Load(MyDR)
                        MyDR.Close()
                    End If
                    ' Only the first returned row is used. With ten items over three days, this
                    ' inner block runs thirty queries.
                    If DT1.Rows.Count > 0 Then
                        .Item(I, J).Value = Math.Round(Val(DT1.Rows(0).Item("SQtyOut").ToString), Users_Digits)
                    Else
                        .Item(I, J).Value = 0
                    End If
                    ' Clearing is needed because Load adds to DT1; without it, Rows(0) would keep
                    ' the first day's value for every later day.
                    DT1.Clear()
                    ' Lets the window repaint and respond during the long run of queries.
                    Application.DoEvents()
                    D = DateAdd("D", 1, D)
                    I = I + 1
                End While

                ' Row headers are numbered from 1.
                .Rows(J).HeaderCell.Value = (J + 1).ToString
                Application.DoEvents()
            Next

            DG.Columns(0).Width = 100
            DG.Columns(1).Width = 80
            DG.Columns(2).Width = 200
            DG.Columns(3).Width = 60
            DG.Columns(4).Width = 80
            DT.Clear()
        End With
        Me.Cursor = Cursors.Default
        Exit Sub
ErrHandler:
        ' On any failure the partly filled rows are removed, so no incomplete report is left on
        ' screen. The cursor is then reset before the message.
        DG.Rows.Clear()
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    Private Sub CmdXls_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles CmdXLS.Click
        ' The export dialog receives this grid itself and is shown modally over this form.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    Private Sub FrmBNA47_KeyDown(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.KeyEventArgs) _
                                 Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub FrmBNA47_Load(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles Me.Load
        Call Auto_Size()
        Call Ref()
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
        Handles DG.CellFormatting
        ' Runs on every cell formatting event and keeps rows alternating green and white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
