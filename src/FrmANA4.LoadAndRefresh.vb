' Loads a report table from the temporary database into the grid DG, sizes the form to the main
' window, and shows debit and credit totals with a result line chosen by the report name in
' NameKh. On load the form reads shared settings, builds parallel column lists in Get_Fields, then
' calls Flex_Ref. F5 and the filter button P02 rerun Flex_Ref, with TSFilter appended to both
' WHERE clauses. Closing the form drops the table named by TableName from Temp.mdb.
Imports System.Data.OleDb

Partial Public Class FrmANA4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills four parallel lists, where index i describes grid column i. Number goes first with
    ''' width 0 so the lists line up with the SELECT in Flex_Ref, which always returns [Number]
    ''' before the STable columns.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Get_Fields, P02_Click and Read_Records all choose 48 or 49 from the same currency label,
        ' which FrmANA4_Load builds before Auto_Size runs.
        If SMoney.Text = "العملة المستخدمة : مختلفة" Then

            Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 49)

        Else

            Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 48)

        End If

    End Sub

    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

    End Sub

    Private Sub FrmANA4_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.SizeChanged

        On Error Resume Next
        ' Xi first holds the old group width and then the change. For example, going from 900 to
        ' 960 gives Xi = 60, so DG and SubTotal widen by 60 and SMoney moves 60 to the right.
        Xi = GroupBox1.Width

        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi
        SMoney.Left = SMoney.Left + Xi

        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes whatever height is left after the toolbar, the group box, the totals bar
        ' and a fixed margin of 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The four totals labels each get a quarter of SubTotal.
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        Betwen.Width = SubTotal.Width / 4
        ToolText.Width = SubTotal.Width / 4

    End Sub

    Private Sub S_Enabled()

        On Error Resume Next
        If DG.RowCount > 0 Then

            P03.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(160)
            P09.Enabled = Users_CheckL(160)
            P10.Enabled = Users_CheckL(153)
            P12.Enabled = Users_CheckL(160)

        Else
            P03.Enabled = False
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False

        End If
        ' This is set after the If, so P08 follows the permission check even when the grid is
        ' empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        ' P03 stays enabled only for the report named "الميزانية", whatever the earlier branch
        ' set.
        If NameKh <> "الميزانية" Then
            P03.Enabled = False
        End If

    End Sub

    Private Sub Flex_Ref()

        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' The grid is unbound before DataSet1 is cleared and refilled, so it never shows rows from
        ' the previous query.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DataSet1.Clear()

        TempCon.Open()

        ' Rows with a negative Number are excluded. Sorting by [Code] sets the grid order.
        DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & _
            " FROM [" & TableName & "] Where [Number] >= 0" & TSFilter & " Order By [Code]", TempCon)

        DataRc.Fill(DataSet1, TableName)

        DG.DataSource = DataSet1
        DG.DataMember = TableName

        Call S_Enabled()
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then

            ' The totals count only rows with NoName = 0. The filter is the same TSFilter used for
            ' the grid query.
            DataRc = New OleDbDataAdapter("Select Sum([Maden]) AS SMaden, Sum([Daen]) AS SDaen FROM [" & _
    TableName & "] Where [NoName] = 0" & TSFilter, TempCon)
            DataRc.Fill(DataSet2, TableName)

            Maden.Text = "مجموع مدين : " & DataSet2.Tables(TableName).Rows(0)("SMaden").ToString
            Daen.Text = "مجموع دائن : " & DataSet2.Tables(TableName).Rows(0)("SDaen").ToString

            Select Case NameKh

                Case "التشغيل"

                    ' This shows the unsigned difference, rounded to Users_Digits places,
                    ' whichever side is larger.
                    Betwen.Text = "تكلفة الصنع : " & _
    Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) - _
        Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString)), Users_Digits)


                Case "المتاجرة"

                    ' A credit total above the debit total counts as profit. For example, SMaden
                    ' 500 and SDaen 800 gives "إجمالي الربح : 300".
                    If Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) < _
                        Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString) Then

                        Betwen.Text = "إجمالي الربح : " & _
    Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) - _
        Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString)), Users_Digits)

                    ElseIf Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) > _
                        Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString) Then

                        Betwen.Text = "إجمالي الخسارة : " & _
    Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) - _
         Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString)), Users_Digits)
                    Else

                        Betwen.Text = "الفرق = " & 0
                    End If

                Case "الأرباح والخسائر", "قائمة الدخل"

                    If Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) < _
                       Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString) Then

                        Betwen.Text = "صافي الربح : " & _
    Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) - _
        Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString)), Users_Digits)

                    ElseIf Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) > _
                        Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString) Then

                        Betwen.Text = "صافي الخسارة : " & _
    Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) - _
        Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString)), Users_Digits)
                    Else

                        Betwen.Text = "الفرق = " & 0
                    End If

                Case "الميزانية"

                    Betwen.Text = "الفرق"

            End Select

            ' Fill appends rows to the existing table, so DataSet2 is cleared here to keep Rows(0)
            ' current on the next refresh.
            DataSet2.Clear()

        Else

            Maden.Text = "مجموع مدين : " & 0
            Daen.Text = "مجموع دائن : " & 0
            Betwen.Text = "الفرق = " & 0

        End If

        ' Under On Error Resume Next, a failed query still reaches this line, so the connection is
        ' closed and the cursor is restored.
        TempCon.Close()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub FrmANA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then

            Me.Close()

        ElseIf e.KeyCode = Keys.F5 Then

            Call Flex_Ref()

        End If

    End Sub

    Private Sub FrmANA4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load

        ' This runs before Auto_Size because Get_Fields compares SMoney.Text to pick its record
        ' set.
        SMoney.Text = SMoney.Text & CardG_Money

        NameKh = MdlConnection.tName
        TSale = CardG_Code

        ' TableName must be set before Flex_Ref, which queries it, and before FormClosing, which
        ' drops it.
        TableName = TTi


        Call Auto_Size()

        ' Each opening starts with no filter.
        TSFilter = ""

        Call Flex_Ref()

        Me.Text = NameKh & " - " & "خلال الفترة من " & F_Date & " ولغاية " & T_Date

        TMoney1 = CardG_Money
        RMoney1 = CardG_RMoney
        SolM1 = CardG_SolM

    End Sub

    Private Sub FrmANA4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing

        ' dbTemp is closed first so that Open does not fail on a connection that is already open.
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then

            dbTemp.Close()

        End If

        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]") 'إلغاء جدول تسلسل الحركات
        dbTemp.Close()

        DataSet1.Clear()

    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles P01.Click

        Me.Close()

    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles P02.Click

        ' T_NumRec is set before the dialog opens. PassGo and SFilter are read after it closes.
        If SMoney.Text = "العملة المستخدمة : مختلفة" Then

            T_NumRec = 49
            FrmFilterA.ShowDialog(Me)

        Else

            T_NumRec = 48
            FrmFilterA.ShowDialog(Me)

        End If

        ' The grid reloads only when the dialog reports success through PassGo.
        If PassGo = True Then

            TSFilter = SFilter
            Flex_Ref()

        End If

    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles DG.MouseDoubleClick, P04.Click

        On Error Resume Next
        ' This also handles double-clicking the grid, so an empty grid must return before
        ' CurrentRow is used.
        If DG.RowCount = 0 Then

            Exit Sub

        End If

        tCodeR = ""

        DG.Focus()
        GSearch(0) = ""

        New_Edit(0) = P04.Enabled
        Is_Save(0) = False

        ' Column 0 is Number. A value of 0 or text that cannot be read leaves T_NumRec at 0, and
        ' no detail form opens.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        If T_NumRec = 0 Then

            Exit Sub

        End If

        Dim X As New FrmANA1

        ' One permission decides whether the detail form opens modeless, allowing several at once,
        ' or as a modal dialog.
        If Users_Check(10) Then 'فتح عدة فورمات
            X.Show(Me)
        Else
            X.ShowDialog(Me)
        End If

    End Sub

End Class
