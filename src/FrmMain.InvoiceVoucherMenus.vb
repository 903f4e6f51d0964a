' Menu and toolbar click handlers of the main form that open the invoice, voucher, settlement, tax
' and daily/monthly execution screens, each in an Arabic-text or English variant. Every handler
' has the same shape: xLang = 0 picks the form class and tNoInv text with Arabic wording, and any
' other value picks the English ones. A Users_CheckL result often chooses between two form
' classes, and Users_Check(10) decides between a modeless Show(Me) and a modal ShowDialog(Me).
' Before opening a form, most handlers write shared values (FoFo, T_NumRec, tNoInv and a New_Edit
' slot), and each click overwrites whatever the previous handler left in them.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Imports System.Resources

Imports Microsoft.Win32
Imports Microsoft.SqlServer
Imports Microsoft.VisualBasic.Compatibility
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "الفواتير"
#Region "فواتير ادخال يدوى المخزن"
    'فواتير ادخال يدوى المخزن
    Private Sub MenuI12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI12.Click, ToolI12.Click
        ' FoFo is set before the language test and before the form is constructed, so both
        ' branches and both form choices see FoFo = 1. MenuI62 writes the same value but opens the
        ' 6-series forms.
        FoFo = 1
        ' Only the value 0 selects the Arabic-text branch; every other xLang value, not just 1,
        ' falls through to the English branch.
        If xLang = 0 Then
            ' Here T_NumRec and tNoInv are reset before the permission test, so they reach both
            ' form choices. MenuI14 and MenuI65 reset them only on the second choice.
            T_NumRec = 0
            tNoInv = "مشتريات"
            ' True opens FrmSAA1 and leaves New_Edit(9) as the last handler set it. False opens
            ' FrmSNA1 after first copying Users_CheckL(52) into New_Edit(9).
            If Users_CheckL(59) Then
                Dim frm As New FrmSAA1
                ' When this is True, Show(Me) returns at once with the form owned by the main
                ' form. The user can then click another menu whose handler overwrites FoFo, tNoInv
                ' and T_NumRec while this form is still open. When it is False, ShowDialog(Me)
                ' blocks this handler until the form closes.
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA1
                ' New_Edit(9) is written immediately before opening, so it holds the check result
                ' at click time. MenuI13 and MenuI14 write this same slot from different checks.
                New_Edit(9) = Users_CheckL(52)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            T_NumRec = 0
            ' The English branch writes the same shared values as the Arabic one. Only the tNoInv
            ' text and the classes FrmSAE1 and FrmSNE1 differ.
            tNoInv = "Purchases"
            If Users_CheckL(59) Then
                Dim frm As New FrmSAE1
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE1
                New_Edit(9) = Users_CheckL(52)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "فواتير ادخال مخزنية "
    'فواتير ادخال مخزنية 
    Private Sub MenuI13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI13.Click, ToolI13.Click
        ' FoFo = 2 opens the same 1-series forms as MenuI12. The difference is this FoFo value,
        ' the tNoInv text, and checks 79 and 72 in place of 59 and 52.
        FoFo = 2
        If xLang = 0 Then
            T_NumRec = 0
            tNoInv = "إدخال"
            ' Users_CheckL(79) selects FrmSAA1 here, whereas MenuI12 tests 59. New_Edit(9) then
            ' comes from check 72.
            If Users_CheckL(79) Then
                Dim frm As New FrmSAA1
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA1
                New_Edit(9) = Users_CheckL(72)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            T_NumRec = 0
            tNoInv = "Products In"
            If Users_CheckL(79) Then
                Dim frm As New FrmSAE1
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE1
                New_Edit(9) = Users_CheckL(72)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "فواتير اخراج مخزنية"
    'فواتير اخراج مخزنية
    Private Sub MenuI14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI14.Click, ToolI14.Click
        ' FoFo = 3 is written before the permission test, so either form receives it. T_NumRec and
        ' tNoInv below are set only on the FrmSNA1 path; FrmSAA1 opens with the values a previous
        ' click left.
        FoFo = 3
        If xLang = 0 Then
            ' Or evaluates all three Users_CheckL calls without short-circuiting, and any single
            ' True selects FrmSAA1. For example, 59 False, 69 True and 79 False gives True.
            If Users_CheckL(59) Or Users_CheckL(69) Or Users_CheckL(79) Then
                Dim frm As New FrmSAA1
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA1
                T_NumRec = 0
                tNoInv = "مبيعات"
                ' New_Edit(9) is True when any of checks 52, 62 or 72 is True. For example, False,
                ' False, True yields True; only three False results yield False.
                New_Edit(9) = Users_CheckL(52) Or Users_CheckL(62) Or Users_CheckL(72)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            ' Same three-way Or as the Arabic branch. FrmSAE1 opens without T_NumRec or tNoInv
            ' being touched.
            If Users_CheckL(59) Or Users_CheckL(69) Or Users_CheckL(79) Then
                Dim frm As New FrmSAE1
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE1
                T_NumRec = 0
                tNoInv = "Sales"
                New_Edit(9) = Users_CheckL(52) Or Users_CheckL(62) Or Users_CheckL(72)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "تسوية فواتير افراج ادخال"
    'تسوية بين فواتير اخراج وادخال المخزن
    Private Sub MenuI15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI15.Click, ToolI15.Click
        ' The FrmSPA1/FrmSPE1 pair opens with no shared value written and no Users_CheckL test.
        ' Only xLang and Users_Check(10) decide the class and the opening mode.
        If xLang = 0 Then
            Dim frm As New FrmSPA1
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmSPE1
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
#End Region

#Region "فواتير ادخال وصرف من المخزن"
    'فواتير ادخال وصرف من وإلى المخزن
    Private Sub MenuI2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI2.Click, ToolI2.Click
        If xLang = 0 Then
            ' The form is constructed before FoFo is assigned. Its constructor therefore sees FoFo
            ' as the previous handler left it, and FoFo becomes 0 only just before Show or
            ' ShowDialog.
            Dim frm As New FrmSAA2
            If Users_Check(10) Then
                ' FoFo = 0 is repeated in both arms, so it is 0 whichever way the form opens.
                ' T_NumRec and tNoInv are not written here.
                FoFo = 0
                frm.Show(Me)
            Else
                FoFo = 0
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmSAE2
            If Users_Check(10) Then
                FoFo = 0
                frm.Show(Me)
            Else
                FoFo = 0
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
#End Region

#Region "تجميع اصناف"
    'تجميع اصناف 
    Private Sub MenuI3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI3.Click
        ' Users_CheckL(89) True opens FrmSAA3. Otherwise FrmSNA3 opens after T_NumRec = 0, a
        ' tNoInv text and New_Edit(15) from Users_CheckL(82) are set. FoFo is not written, so it
        ' keeps the last handler's value.
        If xLang = 0 Then
            If Users_CheckL(89) Then
                Dim frm As New FrmSAA3
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA3
                T_NumRec = 0
                tNoInv = "تجميع"
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            ' Same checks 89 and 82 and the same New_Edit(15) slot; only the classes
            ' FrmSAE3/FrmSNE3 and the tNoInv text differ.
            If Users_CheckL(89) Then
                Dim frm As New FrmSAE3
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE3
                T_NumRec = 0
                tNoInv = "Collection Of Items"
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "طلبات احتياج"
    'طلبات احتياج 
    Private Sub MenuI4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI4.Click
        ' Same shape as MenuI3, with checks 99 and 92 and slot New_Edit(16). No tNoInv is set on
        ' either path, so FrmSNA4/FrmSNE4 open with the tNoInv text last written by another
        ' handler.
        If xLang = 0 Then
            If Users_CheckL(99) Then
                Dim frm As New FrmSAA4
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA4
                T_NumRec = 0
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            ' The English branch mirrors the Arabic one: FrmSAE4 when check 99 is True, otherwise
            ' FrmSNE4 after T_NumRec and New_Edit(16) are written.
            If Users_CheckL(99) Then
                Dim frm As New FrmSAE4
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE4
                T_NumRec = 0
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "فواتير عرض سعر"
    'فواتير عرض سعر 
    Private Sub MenuI5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI5.Click
        ' Checks 117 and 112 and slot New_Edit(17). tNoInv is set only on the FrmSNA5/FrmSNE5
        ' path, so FrmSAA5 sees whatever text was there before.
        If xLang = 0 Then
            If Users_CheckL(117) Then
                Dim frm As New FrmSAA5
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA5
                T_NumRec = 0
                tNoInv = "عرض سعر"
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            ' The English variant uses the text "Quote", the same text MenuI63 writes before
            ' opening a different form family.
            If Users_CheckL(117) Then
                Dim frm As New FrmSAE5
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE5
                T_NumRec = 0
                tNoInv = "Quote"
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "فواتير مخزنية ومشتريات"
    'فواتير مبيعات 
    Private Sub MenuI61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI61.Click, ToolI61.Click
        ' MenuI61 to MenuI65 all open the FrmSAA6/FrmSNA6 forms or their English counterparts with
        ' checks 129 and 122 and slot New_Edit(13). They differ only in FoFo, from 0 to 4, and the
        ' tNoInv text.
        FoFo = 0
        If xLang = 0 Then
            T_NumRec = 0
            tNoInv = "مبيعات"
            ' True opens FrmSAA6 with New_Edit(13) untouched. False opens FrmSNA6 after
            ' New_Edit(13) takes the result of Users_CheckL(122).
            If Users_CheckL(129) Then
                Dim frm As New FrmSAA6
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA6
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            T_NumRec = 0
            tNoInv = "Sales"
            If Users_CheckL(129) Then
                Dim frm As New FrmSAE6
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE6
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "فواتير مشتريات"
    'فواتير مشتريات 
    Private Sub MenuI62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI62.Click, ToolI62.Click
        ' FoFo = 1 with purchases text is the same pair MenuI12 writes, but here the 6-series
        ' forms open.
        FoFo = 1
        If xLang = 0 Then
            T_NumRec = 0
            tNoInv = "مشتريات"
            If Users_CheckL(129) Then
                Dim frm As New FrmSAA6
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA6
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            T_NumRec = 0
            tNoInv = "Purchases"
            If Users_CheckL(129) Then
                Dim frm As New FrmSAE6
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE6
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "فواتير عرض سعر"
    'فواتير عرض سعر 
    Private Sub MenuI63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI63.Click, ToolI63.Click
        ' FoFo = 2 with quote text; T_NumRec and tNoInv are reset before the permission test, so
        ' both form choices receive them.
        FoFo = 2
        If xLang = 0 Then
            T_NumRec = 0
            tNoInv = "عرض سعر"
            If Users_CheckL(129) Then
                Dim frm As New FrmSAA6
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA6
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            T_NumRec = 0
            tNoInv = "Quote"
            If Users_CheckL(129) Then
                Dim frm As New FrmSAE6
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE6
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "طلبات الشراء"
    'طلبات الشراء  
    Private Sub MenuI64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI64.Click, ToolI64.Click
        ' FoFo = 3 with purchase-order text, written on both form choices like MenuI61 to MenuI63.
        FoFo = 3
        If xLang = 0 Then
            T_NumRec = 0
            tNoInv = "طلب شراء"
            If Users_CheckL(129) Then
                Dim frm As New FrmSAA6
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA6
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            T_NumRec = 0
            tNoInv = "Purchase Order"
            If Users_CheckL(129) Then
                Dim frm As New FrmSAE6
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE6
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "فواتير اخراج"
    'فواتير اخراج 
    Private Sub MenuI65_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI65.Click, ToolI65.Click
        ' As in MenuI14, T_NumRec and tNoInv are written only when Users_CheckL(129) is False.
        ' FrmSAA6/FrmSAE6 therefore open with the values left from an earlier click, while FoFo is
        ' always 4.
        FoFo = 4
        If xLang = 0 Then
            If Users_CheckL(129) Then
                Dim frm As New FrmSAA6
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA6
                T_NumRec = 0
                tNoInv = "مبيعات"
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(129) Then
                Dim frm As New FrmSAE6
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNE6
                T_NumRec = 0
                tNoInv = "Sales"
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "تسوية فواتير مبيعات وطلبات الشراء"
    'تسوية بين فواتير المبيعات وطلبات الشراء
    Private Sub MenuI67_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI67.Click, ToolI67.Click
        ' The FrmSPA6/FrmSPE6 pair opens without writing FoFo, T_NumRec, tNoInv or New_Edit, and
        ' without any Users_CheckL test.
        If xLang = 0 Then
            Dim frm As New FrmSPA6
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmSPE6
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
#End Region

#Region "فواتير محاسبية"
#Region "الفواتير المحاسبية"
    'فواتير محاسبية
    Private Sub MenuI71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI71.Click, ToolI71.Click
        ' MenuI71 to MenuI74 share FrmSAA7/FrmSAE7 with FoFo 0 to 3. None of them tests
        ' Users_CheckL or writes T_NumRec or New_Edit.
        FoFo = 0
        If xLang = 0 Then
            ' tNoInv is assigned before the form is constructed, so the value is already in place
            ' when FrmSAA7 is created.
            tNoInv = "فاتورة شراء"
            Dim frm As New FrmSAA7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            tNoInv = "Purchase Invoice"
            Dim frm As New FrmSAE7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
#End Region

#Region "فواتير المرتجعات المحاسبية"
    'فواتير محاسبية
    Private Sub MenuI72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI72.Click, ToolI72.Click
        ' The same form as MenuI71; only FoFo = 1 and the purchase-return text differ.
        FoFo = 1
        If xLang = 0 Then
            tNoInv = "مرتجع شراء"
            Dim frm As New FrmSAA7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            tNoInv = "Purchase Return"
            Dim frm As New FrmSAE7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
#End Region

#Region "فواتير المصروفات المحاسبية"
    'فواتير محاسبية
    Private Sub MenuI73_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI73.Click, ToolI73.Click
        ' FoFo = 2 with expenses-invoice text, again before construction of the shared 7-series
        ' form.
        FoFo = 2
        If xLang = 0 Then
            tNoInv = "فاتورة مصروف"
            Dim frm As New FrmSAA7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            tNoInv = "Expenses Invoice"
            Dim frm As New FrmSAE7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
#End Region

#Region "فواتير دائنة"
    'فواتير محاسبية
    Private Sub MenuI74_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI74.Click, ToolI74.Click
        ' FoFo = 3 lists every invoice type; FrmSAA7/FrmSAE7 set tNoInv from the type chosen, so none is set here.
        FoFo = 3
        ' As in the other accounting handlers, no Users_CheckL test comes before opening; only
        ' xLang and Users_Check(10) choose the class and the mode.
        If xLang = 0 Then
            Dim frm As New FrmSAA7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmSAE7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
#End Region

#Region "احتساب ضريبة القيمة المضافة"
    ''' <summary>
    ''' Opens FrmSVA7 or FrmSVE7 without writing any shared value.
    ''' </summary>
    Private Sub MenuI75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI75.Click, ToolI75.Click
        If xLang = 0 Then
            Dim frm As New FrmSVA7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmSVE7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
#End Region

#Region "تسوية فواتير محاسبية"
    ''' <summary>
    ''' Opens FrmSPA7 or FrmSPE7 the same way as MenuI75, with no shared value written and no
    ''' Users_CheckL test.
    ''' </summary>
    Private Sub MenuI76_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuI76.Click, ToolI76.Click
        If xLang = 0 Then
            Dim frm As New FrmSPA7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmSPE7
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
#End Region
#End Region

#Region "التنفيذ اليومي والشهري"
#Region "التنفيذ اليومي"
    'التنفيذ اليومي
    Private Sub MenuQ1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQ1.Click, ToolQ1.Click
        ' Users_CheckL(29) True opens FrmQAA1. Otherwise FrmQNA1 opens after T_NumRec = 0 and
        ' New_Edit(10) from Users_CheckL(22). Neither FoFo nor tNoInv is written.
        If xLang = 0 Then
            If Users_CheckL(29) Then
                Dim frm As New FrmQAA1
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmQNA1
                T_NumRec = 0
                ' This slot is separate from New_Edit(11), which MenuQ2 fills from the same check
                ' 22.
                New_Edit(10) = Users_CheckL(22)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            ' The English branch uses the same checks and slot, with FrmQAE1 and FrmQNE1.
            If Users_CheckL(29) Then
                Dim frm As New FrmQAE1
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmQNE1
                T_NumRec = 0
                New_Edit(10) = Users_CheckL(22)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

#Region "التنفيذ الشهري"
    'التنفيذ الشهري
    Private Sub MenuQ2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQ2.Click, ToolQ2.Click
        ' Uses the same checks 29 and 22 as MenuQ1 but writes New_Edit(11). The daily and monthly
        ' screens therefore keep separate slots even though both are filled from Users_CheckL(22).
        If xLang = 0 Then
            If Users_CheckL(29) Then
                Dim frm As New FrmQAA2
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmQNA2
                T_NumRec = 0
                New_Edit(11) = Users_CheckL(22)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            ' Mirrors the Arabic branch with FrmQAE2 and FrmQNE2; FoFo and tNoInv stay as the last
            ' handler left them.
            If Users_CheckL(29) Then
                Dim frm As New FrmQAE2
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmQNE2
                T_NumRec = 0
                New_Edit(11) = Users_CheckL(22)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region
#End Region
#End Region
End Class
