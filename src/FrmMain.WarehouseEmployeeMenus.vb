' Menu and toolbar handlers of the main window that open the stock, account, voucher, report,
' cost, employee and sales screens. Each handler picks one of two form classes from xLang: 0
' selects the first family and any other value selects the second. For the handlers that create a
' new form object, Users_Check(10) decides whether the form opens modeless with Show(Me) or modal
' with ShowDialog(Me). Several handlers first write shared fields such as T_NumRec, tNoInv, tCode,
' tGroup, FoFo and entries of New_Edit, and these assignments always come before the form is
' shown. The inventory handler also reads one record into the shared DataSet DS through the
' adapter that matches DatabaseType, then clears DS. The cost handlers and MenuE7 show default
' form instances and are always modal.
Imports System.Security
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports Microsoft.Win32


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Buy"
    ''' <summary>
    ''' Opens the FrmBNA3 or FrmBNE3 form after reading the Stock_F rows whose NoInv equals a fixed
    ''' literal. The Number column of the first row becomes T_NumRec, or T_NumRec is 0 when no row
    ''' matches.
    ''' </summary>
    Private Sub MenuB3_Click(sender As Object, e As EventArgs) Handles MenuB3.Click
        'Inventry
        If xLang = 0 Then
            ' The form object is created before the database read, but it is not shown until
            ' T_NumRec and New_Edit(2) have been set below.
            Dim frm As New FrmBNA3()
            ' Only one of the three adapter kinds runs, chosen by DatabaseType. All three query
            ' the same table with the same filter, written in each provider's syntax: bracketed
            ' identifiers for SQL Server and Access, plain names for MySQL.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [NoInv] = 'أول المدة'", GSQLConnection)
                ' Fill creates the Stock_F table in DS if it does not exist yet and appends the
                ' matching rows to it. The adapter is disposed right away because only the filled
                ' rows are needed afterwards.
                Adapt.Fill(DS, "Stock_F")
                Adapt.Dispose()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [NoInv] = 'أول المدة'", AccessConnection)
                ' This is the same query through OleDb for Access. The rows go into the same DS
                ' table name, so the row check below works the same whatever the provider.
                AAdapt.Fill(DS, "Stock_F")
                AAdapt.Dispose()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F Where NoInv = 'أول المدة'", MySQLConnection)
                ' MySQL takes no square brackets around identifiers, so table and column names
                ' appear bare here. The result table name in DS is still Stock_F.
                MAdapt.Fill(DS, "Stock_F")
                MAdapt.Dispose()
            End If
            ' Only the first row is read, and any further matching rows are ignored. For example,
            ' a first row with Number "125" gives T_NumRec = 125, and an empty result gives 0.
            ' CInt throws when Number is not numeric text and rounds fractional text, so "12.5"
            ' becomes 12.
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                T_NumRec = CInt(DS.Tables("Stock_F").Rows(0)("Number").ToString)
            Else
                T_NumRec = 0
            End If
            ' DS.Clear removes the rows of every table in the shared DataSet but keeps the tables
            ' themselves. Without it, the next Fill into Stock_F would append to the old rows, and
            ' Rows(0) could come from an earlier load.
            DS.Clear()
            ' New_Edit(2) is copied from Users_CheckL(52) on every click, just before the form
            ' opens, so it never holds a value from an earlier click.
            New_Edit(2) = Users_CheckL(52)
            ' When Users_Check(10) is True, the form opens modeless and the handler returns at
            ' once. Otherwise ShowDialog blocks here until the user closes the form.
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            ' The second-language branch repeats the same read and assignments; only the form
            ' class differs. Any change to the query or to how T_NumRec is derived has to be made
            ' in both branches.
            Dim frm As New FrmBNE3()
            If DatabaseType = DatabaseTypes.SQLServer Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [NoInv] = 'أول المدة'", GSQLConnection)
                Adapt.Fill(DS, "Stock_F")
                Adapt.Dispose()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [NoInv] = 'أول المدة'", AccessConnection)
                AAdapt.Fill(DS, "Stock_F")
                AAdapt.Dispose()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F Where NoInv = 'أول المدة'", MySQLConnection)
                MAdapt.Fill(DS, "Stock_F")
                MAdapt.Dispose()
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                T_NumRec = CInt(DS.Tables("Stock_F").Rows(0)("Number").ToString)
            Else
                T_NumRec = 0
            End If
            ' Clearing DS here as well means the next handler that fills Stock_F starts from an
            ' empty table, whichever language was active.
            DS.Clear()
            New_Edit(2) = Users_CheckL(52)
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmBAA41 or FrmBAE41 without setting any shared field first. Most handlers below
    ''' follow the same two-way choice of form family and of modal or modeless display.
    ''' </summary>
    Private Sub MenuB41_Click(sender As Object, e As EventArgs) Handles MenuB41.Click
        'Supplier
        If xLang = 0 Then
            Dim frm As New FrmBAA41()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE41()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuB42_Click(sender As Object, e As EventArgs) Handles MenuB42.Click
        'Accounts
        If xLang = 0 Then
            Dim frm As New FrmBAA42()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            ' Same modal or modeless choice as the first branch, applied to the second-language
            ' form.
            Dim frm As New FrmBAE42()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuB43_Click(sender As Object, e As EventArgs) Handles MenuB43.Click
        'Vendor
        If xLang = 0 Then
            Dim frm As New FrmBAA43()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE43()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles both the menu item and the ToolB44 toolbar button, and sender is not examined, so
    ''' both behave the same. tGroup, tColor, tMensure and tCode are emptied before either Show
    ''' call, so no value left by another screen is still in them when this form starts.
    ''' </summary>
    Private Sub MenuB44_Click(sender As Object, e As EventArgs) Handles MenuB44.Click, ToolB44.Click
        'Stock
        If xLang = 0 Then
            Dim frm As New FrmBAA44()
            If Users_Check(10) Then
                tGroup = "" : tColor = "" : tMensure = "" : tCode = ""
                frm.Show(Me)
            Else
                tGroup = "" : tColor = "" : tMensure = "" : tCode = ""
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE44()
            If Users_Check(10) Then
                tGroup = "" : tColor = "" : tMensure = "" : tCode = ""
                frm.Show(Me)
            Else
                tGroup = "" : tColor = "" : tMensure = "" : tCode = ""
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only tGroup is emptied here, so tColor, tMensure and tCode keep whatever values they held
    ''' before the click.
    ''' </summary>
    Private Sub MenuB45_Click(sender As Object, e As EventArgs) Handles MenuB45.Click
        'Stock Group
        If xLang = 0 Then
            Dim frm As New FrmBAA45()
            If Users_Check(10) Then
                tGroup = ""
                frm.Show(Me)
            Else
                tGroup = ""
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE45()
            If Users_Check(10) Then
                tGroup = ""
                frm.Show(Me)
            Else
                tGroup = ""
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empties tGroup before opening the FrmBAA46 or FrmBAE46 form, in both display modes, just as
    ''' MenuB45 does.
    ''' </summary>
    Private Sub MenuB46_Click(sender As Object, e As EventArgs) Handles MenuB46.Click
        'Payment Statement
        If xLang = 0 Then
            Dim frm As New FrmBAA46()
            If Users_Check(10) Then
                tGroup = ""
                frm.Show(Me)
            Else
                tGroup = ""
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE46()
            If Users_Check(10) Then
                tGroup = ""
                frm.Show(Me)
            Else
                tGroup = ""
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmBAA47 or FrmBAE47 with no shared fields set beforehand.
    ''' </summary>
    Private Sub MenuB47_Click(sender As Object, e As EventArgs) Handles MenuB47.Click
        'Salary Charges
        If xLang = 0 Then
            Dim frm As New FrmBAA47()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE47()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuB48_Click(sender As Object, e As EventArgs) Handles MenuB48.Click
        'Description
        If xLang = 0 Then
            Dim frm As New FrmBAA48()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE48()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuB49_Click(sender As Object, e As EventArgs) Handles MenuB49.Click
        'Money Currecney
        If xLang = 0 Then
            Dim frm As New FrmBAA49()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE49()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the FrmBAA51 or FrmBAE51 form; the handler sets no shared state.
    ''' </summary>
    Private Sub MenuB51_Click(sender As Object, e As EventArgs) Handles MenuB51.Click
        'ReceiptVoucher
        If xLang = 0 Then
            Dim frm As New FrmBAA51()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE51()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuB52_Click(sender As Object, e As EventArgs) Handles MenuB52.Click
        'PaymentVoucher
        If xLang = 0 Then
            Dim frm As New FrmBAA52()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE52()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuB53_Click(sender As Object, e As EventArgs) Handles MenuB53.Click
        'Costing Salary
        If xLang = 0 Then
            Dim frm As New FrmBAA53()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE53()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the FrmBAA54 or FrmBAE54 form; the handler sets no shared state.
    ''' </summary>
    Private Sub MenuB54_Click(sender As Object, e As EventArgs) Handles MenuB54.Click
        'F6 Purch/Return
        If xLang = 0 Then
            Dim frm As New FrmBAA54()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE54()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuB55_Click(sender As Object, e As EventArgs) Handles MenuB55.Click
        'F6 Sales/Return
        If xLang = 0 Then
            Dim frm As New FrmBAA55()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE55()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmBAA61 or FrmBAE61 with the usual Users_Check(10) display choice.
    ''' </summary>
    Private Sub MenuB61_Click(sender As Object, e As EventArgs) Handles MenuB61.Click
        'Vat Sales
        If xLang = 0 Then
            Dim frm As New FrmBAA61()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE61()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuB62_Click(sender As Object, e As EventArgs) Handles MenuB62.Click
        'Vat Purchas
        If xLang = 0 Then
            Dim frm As New FrmBAA62()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE62()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Wired to both MenuB71 and ToolB71, so the menu item and the toolbar button open the same
    ''' form in the same way.
    ''' </summary>
    Private Sub MenuB71_Click(sender As Object, e As EventArgs) Handles MenuB71.Click, ToolB71.Click
        'Inventory Statement
        If xLang = 0 Then
            Dim frm As New FrmBAA71()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE71()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also shared by a menu item and a toolbar button, ToolB72.
    ''' </summary>
    Private Sub MenuB72_Click(sender As Object, e As EventArgs) Handles MenuB72.Click, ToolB72.Click
        'Statement Account Balances
        If xLang = 0 Then
            Dim frm As New FrmBAA72()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE72()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' MenuB73 and ToolB73 both run this handler.
    ''' </summary>
    Private Sub MenuB73_Click(sender As Object, e As EventArgs) Handles MenuB73.Click, ToolB73.Click
        'Suppliart daily
        If xLang = 0 Then
            Dim frm As New FrmBAA73()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE73()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuB74_Click(sender As Object, e As EventArgs) Handles MenuB74.Click
        'Statement Of Case
        If xLang = 0 Then
            Dim frm As New FrmBAA74()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE74()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuB75_Click(sender As Object, e As EventArgs) Handles MenuB75.Click
        'Liqudity Statement
        If xLang = 0 Then
            Dim frm As New FrmBAA75()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmBAE75()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
#End Region

#Region "Cost"
    ''' <summary>
    ''' Each cost handler shows the default instance of a form class rather than a new object. It
    ''' always shows it with ShowDialog, so Users_Check(10) plays no part here.
    ''' </summary>
    Private Sub MenuC1_Click(sender As Object, e As EventArgs) Handles MenuC1.Click
        ' The single-line If chooses the form by xLang; the comment after it in the handler does
        ' not affect behavior.
        If xLang = 0 Then FrmCNA1.ShowDialog(Me) Else FrmCNE1.ShowDialog(Me)
        'Payment Statement
    End Sub
    Private Sub MenuC2_Click(sender As Object, e As EventArgs) Handles MenuC2.Click
        If xLang = 0 Then FrmCNA2.ShowDialog(Me) Else FrmCNE2.ShowDialog(Me)
        ' ShowDialog blocks until the dialog closes, so Majeda and then UnMajeda run only after
        ' the user leaves the form, always in that order.
        Majeda()
        UnMajeda()
        'Stock
    End Sub
    Private Sub MenuC3_Click(sender As Object, e As EventArgs) Handles MenuC3.Click
        If xLang = 0 Then FrmCAA3.ShowDialog(Me) Else FrmCAE3.ShowDialog(Me)
        'Stock Group
    End Sub
    Private Sub MenuC4_Click(sender As Object, e As EventArgs) Handles MenuC4.Click
        If xLang = 0 Then FrmCAA4.ShowDialog(Me) Else FrmCAE4.ShowDialog(Me)
        'Costing Station
    End Sub
    Private Sub MenuC5_Click(sender As Object, e As EventArgs) Handles MenuC5.Click
        If xLang = 0 Then FrmCAA5.ShowDialog(Me) Else FrmCAE5.ShowDialog(Me)
        'Payment Statement
    End Sub
    Private Sub MenuC6_Click(sender As Object, e As EventArgs) Handles MenuC6.Click
        If xLang = 0 Then FrmCAA6.ShowDialog(Me) Else FrmCAE6.ShowDialog(Me)
        'Mesured
    End Sub
    Private Sub MenuC7_Click(sender As Object, e As EventArgs) Handles MenuC7.Click
        If xLang = 0 Then FrmCAA7.ShowDialog(Me) Else FrmCAE7.ShowDialog(Me)
        'Salary Type
    End Sub
#End Region

#Region "Employee"
    ''' <summary>
    ''' Handles MenuE1 and ToolE1. If Users_EmpChk(8) is True, FrmEAA1 or FrmEAE1 opens with no
    ''' setup. Otherwise FrmENA1 or FrmENE1 opens after T_NumRec, tCodeR and New_Edit(23) have been
    ''' set.
    ''' </summary>
    Private Sub MenuE1_Click(sender As Object, e As EventArgs) Handles MenuE1.Click, ToolE1.Click
        If xLang = 0 Then
            If Users_EmpChk(8) Then
                'Employee
                Dim frm As New FrmEAA1()
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmENA1()
                ' T_NumRec is fixed at 0 here and tCodeR is emptied. Unlike the inventory handler,
                ' this one derives T_NumRec from no query.
                T_NumRec = 0 : tCodeR = ""
                ' New_Edit(23) is copied from Users_EmpChk(2) at click time, before the form is
                ' shown.
                New_Edit(23) = Users_EmpChk(2)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_EmpChk(8) Then
                Dim frm As New FrmEAE1()
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                ' The second-language branch sets the same three fields in the same order as the
                ' first.
                Dim frm As New FrmENE1()
                T_NumRec = 0 : tCodeR = ""
                New_Edit(23) = Users_EmpChk(2)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only tCode is emptied before the form opens, in both the modeless and the modal path.
    ''' </summary>
    Private Sub MenuE2_Click(sender As Object, e As EventArgs) Handles MenuE2.Click
        If xLang = 0 Then
            'Residential
            Dim frm As New FrmEAA2()
            If Users_Check(10) Then
                tCode = ""
                frm.Show(Me)
            Else
                tCode = ""
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmEAE2()
            If Users_Check(10) Then
                tCode = ""
                frm.Show(Me)
            Else
                tCode = ""
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern as MenuE1 with other indexes. Users_EmpChk(27) chooses the form.
    ''' The other form gets T_NumRec = 0, an empty tNoInv, and New_Edit(24) taken from
    ''' Users_EmpChk(22).
    ''' </summary>
    Private Sub MenuE3_Click(sender As Object, e As EventArgs) Handles MenuE3.Click, ToolE3.Click
        If xLang = 0 Then
            If Users_EmpChk(27) Then
                'Deduction
                Dim frm As New FrmEAA3()
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmENA3()
                ' tNoInv is emptied here, while MenuI11 sets it to a non-empty literal, so the
                ' value left in it depends on which handler ran last.
                T_NumRec = 0 : tNoInv = ""
                New_Edit(24) = Users_EmpChk(22)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_EmpChk(27) Then
                Dim frm As New FrmEAE3()
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmENE3()
                T_NumRec = 0 : tNoInv = ""
                New_Edit(24) = Users_EmpChk(22)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmEAA4 or FrmEAE4 with no shared fields set, modeless or modal according to
    ''' Users_Check(10).
    ''' </summary>
    Private Sub MenuE4_Click(sender As Object, e As EventArgs) Handles MenuE4.Click, ToolE4.Click
        If xLang = 0 Then
            'Work Hours
            Dim frm As New FrmEAA4()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmEAE4()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same display pattern, with FrmEAA5 or FrmEAE5 and no setup.
    ''' </summary>
    Private Sub MenuE5_Click(sender As Object, e As EventArgs) Handles MenuE5.Click, ToolE5.Click
        If xLang = 0 Then
            'Working Days
            Dim frm As New FrmEAA5()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmEAE5()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmEAA6 or FrmEAE6; nothing shared is written first.
    ''' </summary>
    Private Sub MenuE6_Click(sender As Object, e As EventArgs) Handles MenuE6.Click
        If xLang = 0 Then
            'Department
            Dim frm As New FrmEAA6()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm As New FrmEAE6()
            If Users_Check(10) Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Like the cost handlers, this shows a default form instance and is always modal.
    ''' </summary>
    Private Sub MenuE7_Click(sender As Object, e As EventArgs) Handles MenuE7.Click
        'Status
        If xLang = 0 Then FrmEAA7.ShowDialog(Me) Else FrmEAE7.ShowDialog(Me)
    End Sub
#End Region

#Region "Invoice"
    ''' <summary>
    ''' Handles MenuI11 and ToolI11. FoFo is set to 0 before the language check, so it is reset
    ''' whichever branch runs.
    ''' </summary>
    Private Sub MenuI11_Click(sender As Object, e As EventArgs) Handles MenuI11.Click, ToolI11.Click
        FoFo = 0
        If xLang = 0 Then
            ' T_NumRec is set to 0, and tNoInv gets the literal for this language; the other
            ' branch assigns "Sales" instead.
            T_NumRec = 0 : tNoInv = "مبيعات"
            ' Users_CheckL(69) chooses between the two sales forms. Only the FrmSNA1 path also
            ' copies Users_CheckL(62) into New_Edit(9).
            If Users_CheckL(69) Then
                Dim frm As New FrmSAA1()
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm As New FrmSNA1()
                New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            ' tNoInv holds a different literal in each branch, so its value after this handler
            ' depends on xLang.
            T_NumRec = 0 : tNoInv = "Sales"
            If Users_CheckL(69) Then
                Dim frm As New FrmSAE1()
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                ' As in the first branch, New_Edit(9) is assigned only on this path. When
                ' Users_CheckL(69) is True, New_Edit(9) keeps its earlier value.
                Dim frm As New FrmSNE1()
                New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
#End Region

End Class
