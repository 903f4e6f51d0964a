' Switches the main window's menus, toolbar buttons, status panels and title between a locked
' state and a per-user permission state. Majeda disables the listed items and resets the status
' text and title. UnMajeda sets each item's Enabled from a Users_CheckL or Users_EmpChk result,
' keyed by a number or enum member, and leaves a few items always on. It then writes database and
' user details into the status bar and title. Open_AC runs UnMajeda only when DataName is not
' empty and falls back to Majeda if anything throws, so DataName, NameData, DatabaseType and
' Users_UserName must be set before it is called.
Imports MySql.Data.MySqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports MySqlBackup

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the window in its locked state regardless of permissions. SP1 shows "Ready", SP7 is
    ''' cleared, and the title is cut back to LMessage(0) with no user or database suffix.
    ''' </summary>
    Private Sub Majeda()
        MenuF1.Enabled = False
        MenuF3.Enabled = False
        MenuF4.Enabled = False
        MenuF5.Enabled = False
        MenuF6.Enabled = False
        MenuF7.Enabled = False
        MenuF8.Enabled = False
        MenuF9.Enabled = False

        MenuC1.Enabled = False
        MenuC2.Enabled = False
        MenuC3.Enabled = False
        MenuC4.Enabled = False
        MenuC5.Enabled = False
        MenuC6.Enabled = False
        MenuC7.Enabled = False

        MenuA1.Enabled = False
        MenuA2.Enabled = False
        MenuA3.Enabled = False
        MenuA4.Enabled = False
        MenuA5.Enabled = False

        MenuB1.Enabled = False
        MenuB2.Enabled = False
        MenuB3.Enabled = False
        MenuB4.Enabled = False
        MenuB5.Enabled = False
        MenuB6.Enabled = False
        MenuB7.Enabled = False
        '****************
        MenuQ1.Enabled = False
        MenuQ2.Enabled = False
        MenuQ3.Enabled = False
        MenuQ4.Enabled = False
        MenuQ7.Enabled = False
        MenuI1.Enabled = False
        '********************
        MenuI11.Enabled = False
        MenuI12.Enabled = False
        MenuI13.Enabled = False
        MenuI14.Enabled = False
        MenuI15.Enabled = False
        MenuI2.Enabled = False
        MenuI3.Enabled = False
        MenuI4.Enabled = False
        MenuI5.Enabled = False
        MenuI6.Enabled = False
        MenuI7.Enabled = False

        MenuE1.Enabled = False
        MenuE2.Enabled = False
        MenuE3.Enabled = False
        MenuE4.Enabled = False
        MenuE5.Enabled = False
        MenuE6.Enabled = False
        MenuE7.Enabled = False
        MenuZ2.Enabled = False
        MenuZ4.Enabled = False
        MenuZ6.Enabled = False
        MenuZ7.Enabled = False

        ToolA1.Enabled = False
        ToolA2.Enabled = False
        ToolA5.Enabled = False

        ToolB1.Enabled = False
        ToolB2.Enabled = False
        ToolB44.Enabled = False
        ToolB71.Enabled = False
        ToolB72.Enabled = False
        ToolB73.Enabled = False

        ToolQ1.Enabled = False
        ToolQ2.Enabled = False
        ToolQ3.Enabled = False

        ToolI1.Enabled = False
        ToolI2.Enabled = False

        ToolI6.Enabled = False
        ToolI7.Enabled = False

        ToolE1.Enabled = False
        ToolE3.Enabled = False
        ToolE4.Enabled = False
        ToolE5.Enabled = False

        SP1.Text = "Ready"
        SP7.Text = ""
        Me.Text = LMessage(0)
    End Sub
    ''' <summary>
    ''' Recomputes each listed item's Enabled from the current user's checks on every call, so
    ''' running it again overwrites earlier values rather than adding to them.
    ''' </summary>
    Private Sub UnMajeda()

        MenuF1.Enabled = Users_CheckL(169)
        MenuF2.Enabled = True
        MenuF3.Enabled = True
        MenuF4.Enabled = True
        MenuF5.Enabled = Users_CheckL(169)
        MenuF6.Enabled = Users_CheckL(169)
        ' MenuF7, MenuF9, MenuC2 and MenuZ2 all follow the Can_Sell_Price_Less_BuyPrice member, so
        ' changing that check moves all four together.
        MenuF7.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        MenuF8.Enabled = Users_CheckL(169)

        MenuF9.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        '*****************
        MenuC1.Enabled = Users_CheckL(167)
        MenuC2.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        MenuC3.Enabled = Users_CheckL(135)
        MenuC4.Enabled = Users_CheckL(139)
        MenuC5.Enabled = Users_CheckL(147)
        MenuC6.Enabled = Users_CheckL(131)
        MenuC7.Enabled = Users_CheckL(143)

        MenuA1.Enabled = Users_CheckL(1)
        MenuA2.Enabled = Users_CheckL(153)
        MenuA3.Enabled = Users_CheckL(157)
        MenuA4.Enabled = Users_CheckL(159)
        MenuA5.Enabled = Users_CheckL(1)

        MenuB1.Enabled = Users_CheckL(11)
        MenuB2.Enabled = Users_CheckL(165)
        MenuB3.Enabled = Users_CheckL(51)
        MenuB4.Enabled = Users_CheckL(161)
        MenuB5.Enabled = Users_CheckL(163)
        MenuB6.Enabled = Users_CheckL(165)
        MenuB7.Enabled = Users_CheckL(165)
        '**********************
        MenuQ1.Enabled = Users_CheckL(21)
        MenuQ2.Enabled = Users_CheckL(21)
        MenuQ3.Enabled = Users_CheckL(31)
        MenuQ4.Enabled = Users_CheckL(151)
        MenuQ7.Enabled = Users_CheckL(21)
        ' Enabled when at least one of the three checks passes. VB's Or does not short-circuit, so
        ' all three Users_CheckL calls run every time.
        MenuI1.Enabled = Users_CheckL(51) Or Users_CheckL(61) Or Users_CheckL(71)

        '*****************
        MenuI11.Enabled = Users_CheckL(61)
        MenuI12.Enabled = Users_CheckL(51)
        MenuI13.Enabled = Users_CheckL(71)
        ' Unlike MenuI1, this needs all three checks. For example, a user passing only check 51
        ' gets MenuI1 and MenuI12 enabled, while MenuI11, MenuI13 and MenuI14 stay disabled.
        MenuI14.Enabled = Users_CheckL(51) And Users_CheckL(61) And Users_CheckL(71)
        MenuI15.Enabled = Users_CheckL(31)
        '**************************
        MenuI2.Enabled = Users_CheckL(101)
        MenuI3.Enabled = Users_CheckL(81)
        MenuI4.Enabled = Users_CheckL(91)
        MenuI5.Enabled = Users_CheckL(111)
        MenuI6.Enabled = Users_CheckL(121)
        MenuI7.Enabled = Users_CheckL(121)

        ' The E items use Users_EmpChk rather than Users_CheckL. The matching ToolE buttons below
        ' reuse the same numbers (1, 21, 31, 41).
        MenuE1.Enabled = Users_EmpChk(1)
        MenuE2.Enabled = Users_EmpChk(11)
        MenuE3.Enabled = Users_EmpChk(21)
        MenuE4.Enabled = Users_EmpChk(31)
        MenuE5.Enabled = Users_EmpChk(41)
        MenuE6.Enabled = Users_EmpChk(51)
        MenuE7.Enabled = Users_EmpChk(61)

        MenuZ2.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        MenuZ4.Enabled = True
        MenuZ6.Enabled = True
        MenuZ7.Enabled = True

        ' Toolbar buttons repeat the checks of their menu counterparts, so a change to one side's
        ' check should be made on the other as well.
        ToolA1.Enabled = Users_CheckL(1)
        ToolA2.Enabled = Users_CheckL(153)
        ToolA5.Enabled = Users_CheckL(1)

        ToolB1.Enabled = Users_CheckL(11)
        ToolB2.Enabled = Users_CheckL(165)
        ToolB44.Enabled = Users_CheckL(161)
        ToolB71.Enabled = Users_CheckL(165)
        ToolB72.Enabled = Users_CheckL(165)
        ToolB73.Enabled = Users_CheckL(165)

        ToolQ1.Enabled = Users_CheckL(21)
        ToolQ2.Enabled = Users_CheckL(21)
        ToolQ3.Enabled = Users_CheckL(31)

        ToolI1.Enabled = Users_CheckL(51) Or Users_CheckL(61) Or Users_CheckL(71)
        '*********************
        ToolI11.Enabled = Users_CheckL(61)
        ToolI12.Enabled = Users_CheckL(51)
        ToolI13.Enabled = Users_CheckL(71)
        ToolI14.Enabled = Users_CheckL(51) And Users_CheckL(61) And Users_CheckL(71)
        ToolI15.Enabled = Users_CheckL(31)
        ToolI2.Enabled = Users_CheckL(101)

        ToolI6.Enabled = Users_CheckL(121)
        ToolI7.Enabled = Users_CheckL(121)

        ToolE1.Enabled = Users_EmpChk(1)
        ToolE3.Enabled = Users_EmpChk(21)
        ToolE4.Enabled = Users_EmpChk(31)
        ToolE5.Enabled = Users_EmpChk(41)
        '...................
        If DatabaseType = DatabaseTypes.SQLServer Then
            SP1.Text = "SQL Server 2012 - " & DataName
            SP7.Text = NameData
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SP1.Text = "Database Access - " & DataName
            SP7.Text = NameData
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SP1.Text = "MySQL Server - " & DataName
            SP7.Text = NameData
        End If

        ' If LMessage(0) returns "Stock", the user is "admin" and NameData is "Main", the title
        ' becomes "Stock < admin > - Main".
        Me.Text = LMessage(0) & " < " & Users_UserName & " > - " & NameData
    End Sub
    ''' <summary>
    ''' Applies the signed-in user's permissions to the window. An empty DataName skips all of it,
    ''' leaving menus, status bar and Panel_Open exactly as they were.
    ''' </summary>
    Private Sub Open_AC()

        ' An error raised anywhere in UnMajeda returns the window to its signed-out state and is
        ' shown to the user, and Panel_Open is not set to True.

        If Not DataName = "" Then
            Try
                UnMajeda()
                Panel_Open = True
            Catch ex As Exception
                Majeda()
                ' Only the exception message is shown. Majeda has already locked the window before
                ' the box appears, so disabled menus sit behind it.
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

End Class
