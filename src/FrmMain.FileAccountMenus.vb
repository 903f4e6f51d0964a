' Runs the main form's file and account menu commands. One is a maintenance pass: it empties the
' report database, writes English labels beside Arabic values, then compacts the main, report and
' temp Jet databases. Others start import, export, backup and exit routines, or open account and
' warehouse screens. Each screen command builds a new form instance, picks the A- or E-suffixed
' variant by xLang, and shows it modeless when Users_Check(10) is True or modal otherwise. Several
' first reset shared state (T_NumRec, tCodeR, tGroup, tCode, gStr1, New_Edit entries) so the
' opened form starts from a known value. The maintenance pass shares dbTemp, AccessConnection and
' DataName with the rest of the program and must close each database before compacting it.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Close_Net runs before the confirmation prompt, so it happens even when the user answers No.
    ''' </summary>
    Private Sub MenuF4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuF4.Click
        Close_Net()
        If MsgBox(LMessage(2), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            ' The wait cursor is restored after the Try block, so both the success path and a
            ' caught error end with the default cursor.
            Cursor = Cursors.WaitCursor
            ' Tracks whether AccessConnection is currently closed by this routine, so the catch
            ' block knows whether it must reopen the main connection.
            Dim mainClosed As Boolean = False
            Try
                ' dbTemp may still be open on another file, and an ADODB connection cannot be
                ' opened while already open, so it is closed first.
                If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
                dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\Report\Report.mdb")
                'عند فتحها يقوم بتفريغ جداول الملف
                dbTemp.Execute("Delete * From [ACC_A]")
                dbTemp.Execute("Delete * From [ACC_B]")
                dbTemp.Execute("Delete * From [ACC_D]")
                dbTemp.Execute("Delete * From [ACC_E]")
                dbTemp.Execute("Delete * From [ACC_K]")
                dbTemp.Execute("Delete * From [ACC_S]")
                dbTemp.Execute("Delete * From [ACC_T]")
                dbTemp.Execute("Delete * From [CardB1]")
                dbTemp.Execute("Delete * From [CardB2]")
                dbTemp.Execute("Delete * From [Constants]")
                dbTemp.Execute("Delete * From [Emp_A]")
                dbTemp.Execute("Delete * From [Emp_B]")
                dbTemp.Execute("Delete * From [Emp_C]")
                dbTemp.Execute("Delete * From [Employee]")
                dbTemp.Execute("Delete * From [FrmAN2]")
                dbTemp.Execute("Delete * From [FrmIN24]")
                dbTemp.Execute("Delete * From [Phones]")
                dbTemp.Execute("Delete * From [Save]")
                dbTemp.Execute("Delete * From [Stock_A]")
                dbTemp.Execute("Delete * From [Stock_C]")
                dbTemp.Execute("Delete * From [Stock_F]")
                dbTemp.Execute("Delete * From [Stock_G]")
                dbTemp.Execute("Delete * From [Stock_J]")
                dbTemp.Execute("Delete * From [Stock_L]")
                dbTemp.Execute("Delete * From [Stock_M]")
                dbTemp.Execute("Delete * From [Temp]")
                '-----------------------------------------******************************************-----------------------------------------
                '----------------------------------------------------------------- ACC_A
                Call Data_UpDate("ACC_A", "[NameKhE] = 'Operating Account'", " Where [NameKh] = 'التشغيل'")
                ' Each Data_UpDate call passes a table name, a SET fragment and a WHERE fragment.
                ' Together they write a fixed English label into the E-suffixed column wherever
                ' the Arabic column holds one exact value. Rows whose Arabic value matches none of
                ' the listed strings keep their existing English value. Repeating the pass writes
                ' the same values again.
                Call Data_UpDate("ACC_A", "[NameKhE] = 'Trading Account'", " Where [NameKh] = 'المتاجرة'")
                Call Data_UpDate("ACC_A", "[NameKhE] = 'Gains & Losses'", " Where [NameKh] = 'الأرباح والخسائر'")
                Call Data_UpDate("ACC_A", "[NameKhE] = 'Balance Sheet'", " Where [NameKh] = 'الميزانية'")
                '-----------------------------------------ACC_D
                Call Data_UpDate("ACC_D", "[SSendE] = 'Confirm'", " Where [SSend] = 'مرحل'")
                Call Data_UpDate("ACC_D", "[SSendE] = 'Draft'", " Where [SSend] = 'غير مرحل'")
                '-----------------------------------------------------------Stock_F
                Call Data_UpDate("Stock_F", "[SSendE] = 'Confirm'", " Where [SSend] = 'مرحل'")
                Call Data_UpDate("Stock_F", "[SSendE] = 'Draft'", " Where [SSend] = 'غير مرحل'")
                '-----------------------------------------------------------Stock_L
                Call Data_UpDate("Stock_L", "[SSendE] = 'Confirm'", " Where [SSend] = 'مرحل'")
                Call Data_UpDate("Stock_L", "[SSendE] = 'Draft'", " Where [SSend] = 'غير مرحل'")
                '-----------------------------------------------------------------------
                Call Data_UpDate("ACC_A", "[TPayE] = 'Credit'", " Where [TPay] = 'على الحساب'")
                Call Data_UpDate("Stock_F", "[TPayE] = 'Credit'", " Where [TPay] = 'على الحساب'")
                '-----------------------------------------------------ACC_D
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Journal Voucher'", " Where [NoInv] = 'سند قيد'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Cash Voucher'", " Where [NoInv] = 'سند نقدي'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Receipt Voucher'", " Where [NoInv] = 'إيصال قبض'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Payment Voucher'", " Where [NoInv] = 'إيصال دفع'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Opening Inventory'", " Where [NoInv] = 'أول المدة'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Sales'", " Where [NoInv] = 'مبيعات'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Returned Sales'", " Where [NoInv] = 'مر.مبيعات'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Purchases'", " Where [NoInv] = 'مشتريات'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Returned Purchases'", " Where [NoInv] = 'مر.مشتريات'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Products Out'", " Where [NoInv] = 'إخراج'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Products In'", " Where [NoInv] = 'إدخال'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Secretariats Out'", " Where [NoInv] = 'إخراج أمانات'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Secretariats In'", " Where [NoInv] = 'إدخال أمانات'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Cash Sales'", " Where [NoInv] = 'مبيعات نقدية'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Returned Cash Sales'", " Where [NoInv] = 'مر.مبيعات نقدية'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'POS Cash'", " Where [NoInv] = 'نقاط البيع'")
                Call Data_UpDate("ACC_D", "[NoInvE] = 'Expenses'", " Where [NoInv] = 'مصاريف'")
                '-----------------------------------------------------------Stock_F
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Opening Inventory'", " Where [NoInv] = 'أول المدة'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Sales'", " Where [NoInv] = 'مبيعات'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Returned Sales'", " Where [NoInv] = 'مر.مبيعات'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Purchases'", " Where [NoInv] = 'مشتريات'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Returned Purchases'", " Where [NoInv] = 'مر.مشتريات'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Products Out'", " Where [NoInv] = 'إخراج'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Products In'", " Where [NoInv] = 'إدخال'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Secretariats Out'", " Where [NoInv] = 'إخراج أمانات'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Secretariats In'", " Where [NoInv] = 'إدخال أمانات'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Cash Sales'", " Where [NoInv] = 'مبيعات نقدية'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Returned Cash Sales'", " Where [NoInv] = 'مر.مبيعات نقدية'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'POS Cash'", " Where [NoInv] = 'نقاط البيع'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Purchase Order'", " Where [NoInv] = 'طلب شراء'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Quote'", " Where [NoInv] = 'عرض سعر'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Collection Of Items'", " Where [NoInv] = 'تجميع'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Dismantling Items'", " Where [NoInv] = 'تفكيك'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Correction Items'", " Where [NoInv] = 'تصحيح'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Produce Sample'", " Where [NoInv] = 'نموذج صنع'")
                Call Data_UpDate("Stock_F", "[NoInvE] = 'Transfers Of Items'", " Where [NoInv] = 'مناقلة'")
                '-----------------------------------------------------------Stock_L
                Call Data_UpDate("Stock_L", "[NoInvE] = 'Sales'", " Where [NoInv] = 'مبيعات'")
                Call Data_UpDate("Stock_L", "[NoInvE] = 'Returned Sales'", " Where [NoInv] = 'مر.مبيعات'")
                Call Data_UpDate("Stock_L", "[NoInvE] = 'Purchases'", " Where [NoInv] = 'مشتريات'")
                Call Data_UpDate("Stock_L", "[NoInvE] = 'Returned Purchases'", " Where [NoInv] = 'مر.مشتريات'")
                Call Data_UpDate("Stock_L", "[NoInvE] = 'Cash Sales'", " Where [NoInv] = 'مبيعات نقدية'")
                Call Data_UpDate("Stock_L", "[NoInvE] = 'Returned Cash Sales'", " Where [NoInv] = 'مر.مبيعات نقدية'")
                Call Data_UpDate("Stock_L", "[NoInvE] = 'Purchase Invoice'", " Where [NoInv] = 'فاتورة شراء'")
                Call Data_UpDate("Stock_L", "[NoInvE] = 'Expenses Invoice'", " Where [NoInv] = 'فاتورة مصروف'")
                Call Data_UpDate("Stock_L", "[NoInvE] = 'Purchase Return'", " Where [NoInv] = 'مرتجع شراء'")
                '-----------------------------------------------------------------تفريغ جداول ملف مؤقت
                If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
                ' dbTemp is reused for Temp.mdb. Save and Temp are emptied explicitly after
                ' Delete_Temp_Tables runs.
                dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
                Call Delete_Temp_Tables()
                dbTemp.Execute("Delete * From [Save]")
                dbTemp.Execute("Delete * From [Temp]")
                ' Temp.mdb must have no open connection before the compaction further down, which
                ' needs exclusive access to the file.
                dbTemp.Close()
                Dim dbe As Object
                ' JRO is late-bound through CreateObject, so every dbe call is resolved at run
                ' time. The JRO COM component must be registered on the machine.
                dbe = CreateObject("JRO.JetEngine")
                ' Only the Access main database is compacted. For any other DatabaseType, the main
                ' connection is left open and only the report and temp files are compacted.
                If DatabaseType = DatabaseTypes.Access Then
                    AccessConnection.Close()
                    mainClosed = True
                    ' CompactDatabase fails if the destination file already exists, so any
                    ' leftover Compact_db1.mdb is removed first.
                    If System.IO.File.Exists(Application.StartupPath + "\Compact_db1.mdb") = True Then System.IO.File.Delete(Application.StartupPath + "\Compact_db1.mdb")
                    ' Two passes. The first compacts DataName into Compact_db1.mdb. Then the
                    ' original is deleted and the copy is compacted back under the original name.
                    ' Between the delete and the second compact, the data exists only in
                    ' Compact_db1.mdb, which is why the copy is deleted last.
                    dbe.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb")
                    System.IO.File.Delete(DataName)
                    dbe.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName)
                    System.IO.File.Delete(Application.StartupPath + "\Compact_db1.mdb")
                    ' Reached only when both compacts succeed. After an exception following the
                    ' Close call above, the catch reopens AccessConnection.
                    Call GeneralConnection(DataName, False)
                    mainClosed = False
                End If
                ' Report.mdb uses a single compact pass: compact to a side file, delete the
                ' original, then rename the side file back.
                If System.IO.File.Exists(Application.StartupPath + "\Report\Compact_db1.mdb") = True Then System.IO.File.Delete(Application.StartupPath + "\Report\Compact_db1.mdb")
                dbe.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Compact_db1.mdb")
                System.IO.File.Delete(Application.StartupPath + "\Report\Report.mdb")
                ' RenameFile takes only the new file name, not a path, so the file stays in the
                ' Report folder.
                My.Computer.FileSystem.RenameFile(Application.StartupPath + "\Report\Compact_db1.mdb", "Report.mdb")
                ' Temp.mdb follows the same compact, delete, rename sequence, in the Temp folder.
                If System.IO.File.Exists(Application.StartupPath + "\Temp\Compact_db1.mdb") = True Then System.IO.File.Delete(Application.StartupPath + "\Temp\Compact_db1.mdb")
                dbe.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Compact_db1.mdb")
                System.IO.File.Delete(Application.StartupPath + "\Temp\Temp.mdb")
                My.Computer.FileSystem.RenameFile(Application.StartupPath + "\Temp\Compact_db1.mdb", "Temp.mdb")
            Catch ex As Exception
                ' Any failure shows the message and skips all remaining steps. For example, if the
                ' Report compaction throws, Temp.mdb is not compacted.
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Reopens the main database only if the exception came after AccessConnection was
                ' closed and before GeneralConnection ran again.
                If mainClosed Then Call GeneralConnection(DataName, False)
            End Try
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub MenuF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuF5.Click
        ' Uses the default FrmImp1 instance and blocks until the dialog closes.
        FrmImp1.ShowDialog(Me)
    End Sub

    Private Sub MenuF6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuF6.Click
        ' Delegates to the backup routine directly, with no confirmation here.
        BackUp_Database_Access()
    End Sub

    Private Sub MenuF7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuF7.Click
        ' xLang = 0 picks the A-suffixed form, and any other value picks the E-suffixed one.
        ' MenuA4 pairs the same test with Arabic versus English text.
        If xLang = 0 Then
            FrmImpA2.ShowDialog(Me)
        Else
            FrmImpE2.ShowDialog(Me)
        End If
    End Sub

    Private Sub MenuF8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuF8.Click
        ' Same pattern as MenuF6, but calls the SQLite backup routine.
        BackUp_Database_SQLite()
    End Sub

    Private Sub MenuF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuF9.Click
        ' Same language switch as MenuF7, for the FrmExp forms.
        If xLang = 0 Then
            FrmExpA1.ShowDialog(Me)
        Else
            FrmExpE1.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Bound to both the menu item and the toolbar button.
    ''' </summary>
    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click, ToolExit.Click
        If MsgBox(LMessage(3), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            ' Backup_Dealy is skipped when DataName is empty. The form still closes either way
            ' after a Yes.
            If DataName <> "" Then
                Backup_Dealy()
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Users_CheckL(8) chooses between two screens. When it is True, FrmAAA1/FrmAAE1 opens with no
    ''' state reset. Otherwise, FrmANA1/FrmANE1 opens after resetting shared values.
    ''' </summary>
    Private Sub MenuA1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuA1.Click, ToolA1.Click
        If xLang = 0 Then
            If Users_CheckL(8) = True Then
                ' A new instance is created on every click. When Users_Check(10) is True, Show
                ' returns at once, so several copies of the screen can be open together.
                Dim frmC = New FrmAAA1()
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            Else
                Dim frmC = New FrmANA1()
                ' T_NumRec, tCodeR and New_Edit(0) are assigned before Show or ShowDialog, so they
                ' are already in place when the form starts. New_Edit(0) takes the result of
                ' Users_CheckL(2).
                T_NumRec = 0
                tCodeR = ""
                New_Edit(0) = Users_CheckL(2)
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            End If
        Else
            ' Mirrors the xLang = 0 branch exactly, with E-suffixed forms.
            If Users_CheckL(8) = True Then
                Dim frmC = New FrmAAE1()
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            Else
                Dim frmC = New FrmANE1()
                T_NumRec = 0
                tCodeR = ""
                New_Edit(0) = Users_CheckL(2)
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

    Private Sub MenuA2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuA2.Click, ToolA2.Click
        If xLang = 0 Then
            Dim frmC = New FrmAAA2()
            ' tCode is cleared on both branches before the form is shown. Only the display mode
            ' differs.
            If Users_Check(10) = True Then
                tCode = ""
                frmC.Show(Me)
            Else
                tCode = ""
                frmC.ShowDialog(Me)
            End If
        Else
            ' Same as the branch above, with the E-suffixed form.
            Dim frmC = New FrmAAE2()
            If Users_Check(10) = True Then
                tCode = ""
                frmC.Show(Me)
            Else
                tCode = ""
                frmC.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MenuA3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuA3.Click
        ' No shared state is set here. Only the form variant and the display mode vary.
        If xLang = 0 Then
            Dim frmC = New FrmAAA3()
            If Users_Check(10) = True Then
                frmC.Show(Me)
            Else
                frmC.ShowDialog(Me)
            End If
        Else
            Dim frmC = New FrmAAE3()
            If Users_Check(10) = True Then
                frmC.Show(Me)
            Else
                frmC.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MenuA4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuA4.Click
        If xLang = 0 Then
            Dim frmC = New FrmAAA4()
            If Users_Check(10) = True Then
                ' The Arabic value assigned to gStr1 is the same string used as the NameKh match
                ' in the ACC_A update of MenuF4. The English branch uses the label written there,
                ' 'Balance Sheet'.
                gStr1 = "الميزانية"
                frmC.Show(Me)
            Else
                gStr1 = "الميزانية"
                frmC.ShowDialog(Me)
            End If
        Else
            Dim frmC = New FrmAAE4()
            If Users_Check(10) = True Then
                ' The same gStr1 handoff, using the English label for the E-suffixed form.
                gStr1 = "Balance Sheet"
                frmC.Show(Me)
            Else
                gStr1 = "Balance Sheet"
                frmC.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same structure as MenuA1 and the same Users_CheckL(8) switch. This non-A path writes slot 1
    ''' of New_Edit instead of slot 0.
    ''' </summary>
    Private Sub MenuA5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuA5.Click, ToolA5.Click
        If xLang = 0 Then
            If Users_CheckL(8) = True Then
                Dim frmC = New FrmAAA5()
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            Else
                Dim frmC = New FrmANA5()
                T_NumRec = 0
                tCodeR = ""
                ' New_Edit(1) takes the result of Users_CheckL(2), the same check MenuA1 uses for
                ' slot 0.
                New_Edit(1) = Users_CheckL(2)
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(8) = True Then
                Dim frmC = New FrmAAE5()
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            Else
                Dim frmC = New FrmANE5()
                T_NumRec = 0
                tCodeR = ""
                New_Edit(1) = Users_CheckL(2)
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

#Region "دولاب المستودع"

    ''' <summary>
    ''' Follows the MenuA1 pattern, but the form choice depends on Users_CheckL(20). The non-A path
    ''' resets tGroup instead of tCodeR, and writes New_Edit(3) from Users_CheckL(12).
    ''' </summary>
    Private Sub MenuB1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuB1.Click, ToolB1.Click
        If xLang = 0 Then
            If Users_CheckL(20) = True Then
                Dim frmC = New FrmBAA1()
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            Else
                Dim frmC = New FrmBNA1()
                T_NumRec = 0
                tGroup = ""
                ' Slot 3 is used here, while slots 0 and 1 are written by MenuA1 and MenuA5.
                New_Edit(3) = Users_CheckL(12)
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(20) = True Then
                Dim frmC = New FrmBAE1()
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            Else
                ' Mirrors the xLang = 0 branch, with the E-suffixed forms.
                Dim frmC = New FrmBNE1()
                T_NumRec = 0
                tGroup = ""
                New_Edit(3) = Users_CheckL(12)
                If Users_Check(10) = True Then
                    frmC.Show(Me)
                Else
                    frmC.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bound to both the menu item and the toolbar button. No shared state is reset before the form
    ''' opens.
    ''' </summary>
    Private Sub MenuB2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuB2.Click, ToolB2.Click
        If xLang = 0 Then
            Dim frmC = New FrmBAA2()
            If Users_Check(10) = True Then
                frmC.Show(Me)
            Else
                frmC.ShowDialog(Me)
            End If
        Else
            Dim frmC = New FrmBAE2()
            If Users_Check(10) = True Then
                frmC.Show(Me)
            Else
                frmC.ShowDialog(Me)
            End If
        End If
    End Sub

#End Region


End Class
