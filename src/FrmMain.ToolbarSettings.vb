' Applies per-language toolbar settings stored in the local Access database to the main form's
' toolbar items. Read_Tools opens DataBase.Mdb from the application folder on the form-level
' connection Cn, queries the Tools table through the shared command Cmd and reader DR, and walks
' the rows in Serial_Number order. Each row whose Tool_Name matches a known item sets that item's
' visibility, width and caption for the language held in xLang, and copies in a tooltip taken from
' a menu item or from the item's own caption. The reader and connection are closed when reading
' ends, and the toolbar separators are updated afterwards.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO.Path
Imports Microsoft.Office.Interop
Imports System.Data.SQLite
Imports MySql.Data
Imports MySql.Data.MySqlClient


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


#Region " Read Tools Info"

    ''' <summary>
    ''' Reads every row of the Tools table and pushes its settings onto the toolbar item named in
    ''' Tool_Name. A row whose name is not listed in the Select Case is skipped without error. An
    ''' item that has no row keeps the visibility, width and text it had before the call. Rows are
    ''' read in Serial_Number order, so a name that appears in two rows ends up with the later row's
    ''' values: if ToolA1 sits at serial 3 and again at serial 9, the item ends up as row 9
    ''' describes.
    ''' </summary>
    Private Sub Read_Tools()
        ' The returned flag is stored in PassGo. The path is built from the folder the executable
        ' starts in, so the database file has to sit beside the program.
        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath + "\DataBase.Mdb")
        ' Cmd and Cn are form-level objects shared with other code in the form, so the command
        ' text and connection are set here before each use.
        Cmd.CommandText = "Select * From [Tools] Order By [Serial_Number]"
        Cmd.Connection = Cn
        ' The reader is opened before the Try block, so the Finally below covers only the reading
        ' and applying of rows.
        DR = Cmd.ExecuteReader
        Try
        ' Each Read advances one row. An empty Tools table skips the loop entirely and leaves
        ' every toolbar item untouched.
        While DR.Read

            ' Tool_Name has to equal one of the control names written in these Case labels for its
            ' row to have any effect.
            Select Case DR("Tool_Name")
                Case "ToolF2"
                    ' This single-line If chain is repeated for every item. With xLang 0, a zero
                    ' Tool_Width hides the item; otherwise the item is shown with Tool_Width and
                    ' Tool_Caption2. With xLang 1, Def_Tool_Width and Def_Tool_Caption2 play the
                    ' same roles. A zero width therefore means hidden rather than zero pixels
                    ' wide. For example, with xLang 1, Tool_Width 0 and Def_Tool_Width 80, the
                    ' first three tests fail and the last one shows the item 80 wide. For any
                    ' other xLang value no branch matches and the item stays as it was. And does
                    ' not short-circuit, so Tool_Width is read even when xLang is 1.
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolF2.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolF2.Visible = False Else If xLang = 0 Then ToolF2.Visible = True : ToolF2.Width = DR("Tool_Width") : ToolF2.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolF2.Visible = True : ToolF2.Width = DR("Def_Tool_Width") : ToolF2.Text = DR("Def_Tool_Caption2")
                    ' The tooltip comes from the paired menu item rather than the database, so it
                    ' follows whatever text that menu currently shows. Menus double an ampersand
                    ' to display a literal one, and collapsing it avoids a doubled sign in the
                    ' tooltip: "Save && Close" becomes "Save & Close". A single & is left as it
                    ' is.
                    ToolF2.ToolTipText = Replace(MenuF2.Text, "&&", "&")
                Case "ToolA1"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolA1.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolA1.Visible = False Else If xLang = 0 Then ToolA1.Visible = True : ToolA1.Width = DR("Tool_Width") : ToolA1.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolA1.Visible = True : ToolA1.Width = DR("Def_Tool_Width") : ToolA1.Text = DR("Def_Tool_Caption2")
                    ' The tooltip line sits outside the If chain, so it runs even for a row that
                    ' hides the item.
                    ToolA1.ToolTipText = Replace(MenuA1.Text, "&&", "&")
                Case "ToolA2"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolA2.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolA2.Visible = False Else If xLang = 0 Then ToolA2.Visible = True : ToolA2.Width = DR("Tool_Width") : ToolA2.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolA2.Visible = True : ToolA2.Width = DR("Def_Tool_Width") : ToolA2.Text = DR("Def_Tool_Caption2")
                    ToolA2.ToolTipText = Replace(MenuA2.Text, "&&", "&")
                Case "ToolA5"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolA5.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolA5.Visible = False Else If xLang = 0 Then ToolA5.Visible = True : ToolA5.Width = DR("Tool_Width") : ToolA5.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolA5.Visible = True : ToolA5.Width = DR("Def_Tool_Width") : ToolA5.Text = DR("Def_Tool_Caption2")
                    ToolA5.ToolTipText = Replace(MenuA5.Text, "&&", "&")
                Case "ToolB1"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolB1.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolB1.Visible = False Else If xLang = 0 Then ToolB1.Visible = True : ToolB1.Width = DR("Tool_Width") : ToolB1.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolB1.Visible = True : ToolB1.Width = DR("Def_Tool_Width") : ToolB1.Text = DR("Def_Tool_Caption2")
                    ToolB1.ToolTipText = Replace(MenuB1.Text, "&&", "&")
                Case "ToolB2"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolB2.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolB2.Visible = False Else If xLang = 0 Then ToolB2.Visible = True : ToolB2.Width = DR("Tool_Width") : ToolB2.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolB2.Visible = True : ToolB2.Width = DR("Def_Tool_Width") : ToolB2.Text = DR("Def_Tool_Caption2")
                    ToolB2.ToolTipText = Replace(MenuB2.Text, "&&", "&")
                Case "ToolB44"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolB44.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolB44.Visible = False Else If xLang = 0 Then ToolB44.Visible = True : ToolB44.Width = DR("Tool_Width") : ToolB44.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolB44.Visible = True : ToolB44.Width = DR("Def_Tool_Width") : ToolB44.Text = DR("Def_Tool_Caption2")
                    ToolB44.ToolTipText = Replace(MenuB44.Text, "&&", "&")
                Case "ToolB71"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolB71.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolB71.Visible = False Else If xLang = 0 Then ToolB71.Visible = True : ToolB71.Width = DR("Tool_Width") : ToolB71.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolB71.Visible = True : ToolB71.Width = DR("Def_Tool_Width") : ToolB71.Text = DR("Def_Tool_Caption2")
                    ToolB71.ToolTipText = Replace(MenuB71.Text, "&&", "&")
                Case "ToolB72"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolB72.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolB72.Visible = False Else If xLang = 0 Then ToolB72.Visible = True : ToolB72.Width = DR("Tool_Width") : ToolB72.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolB72.Visible = True : ToolB72.Width = DR("Def_Tool_Width") : ToolB72.Text = DR("Def_Tool_Caption2")
                    ToolB72.ToolTipText = Replace(MenuB72.Text, "&&", "&")
                Case "ToolB73"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolB73.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolB73.Visible = False Else If xLang = 0 Then ToolB73.Visible = True : ToolB73.Width = DR("Tool_Width") : ToolB73.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolB73.Visible = True : ToolB73.Width = DR("Def_Tool_Width") : ToolB73.Text = DR("Def_Tool_Caption2")
                    ToolB73.ToolTipText = Replace(MenuB73.Text, "&&", "&")

                Case "ToolQ1"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolQ1.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolQ1.Visible = False Else If xLang = 0 Then ToolQ1.Visible = True : ToolQ1.Width = DR("Tool_Width") : ToolQ1.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolQ1.Visible = True : ToolQ1.Width = DR("Def_Tool_Width") : ToolQ1.Text = DR("Def_Tool_Caption2")
                    ToolQ1.ToolTipText = Replace(MenuQ1.Text, "&&", "&")
                Case "ToolQ2"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolQ2.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolQ2.Visible = False Else If xLang = 0 Then ToolQ2.Visible = True : ToolQ2.Width = DR("Tool_Width") : ToolQ2.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolQ2.Visible = True : ToolQ2.Width = DR("Def_Tool_Width") : ToolQ2.Text = DR("Def_Tool_Caption2")
                    ToolQ2.ToolTipText = Replace(MenuQ2.Text, "&&", "&")
                Case "ToolQ3"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolQ3.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolQ3.Visible = False Else If xLang = 0 Then ToolQ3.Visible = True : ToolQ3.Width = DR("Tool_Width") : ToolQ3.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolQ3.Visible = True : ToolQ3.Width = DR("Def_Tool_Width") : ToolQ3.Text = DR("Def_Tool_Caption2")
                    ToolQ3.ToolTipText = Replace(MenuQ3.Text, "&&", "&")
                Case "ToolI1"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolI1.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolI1.Visible = False Else If xLang = 0 Then ToolI1.Visible = True : ToolI1.Width = DR("Tool_Width") : ToolI1.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolI1.Visible = True : ToolI1.Width = DR("Def_Tool_Width") : ToolI1.Text = DR("Def_Tool_Caption2")
                    ToolI1.ToolTipText = Replace(MenuI1.Text, "&&", "&")
                Case "ToolI11"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolI11.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolI11.Visible = False Else If xLang = 0 Then ToolI11.Visible = True : ToolI11.Width = DR("Tool_Width") : ToolI11.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolI11.Visible = True : ToolI11.Width = DR("Def_Tool_Width") : ToolI11.Text = DR("Def_Tool_Caption2")
                    ToolI11.ToolTipText = Replace(MenuI11.Text, "&&", "&")
                Case "ToolI12"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolI12.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolI12.Visible = False Else If xLang = 0 Then ToolI12.Visible = True : ToolI12.Width = DR("Tool_Width") : ToolI12.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolI12.Visible = True : ToolI12.Width = DR("Def_Tool_Width") : ToolI12.Text = DR("Def_Tool_Caption2")
                    ToolI12.ToolTipText = Replace(MenuI12.Text, "&&", "&")
                Case "ToolI13"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolI13.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolI13.Visible = False Else If xLang = 0 Then ToolI13.Visible = True : ToolI13.Width = DR("Tool_Width") : ToolI13.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolI13.Visible = True : ToolI13.Width = DR("Def_Tool_Width") : ToolI13.Text = DR("Def_Tool_Caption2")
                    ToolI13.ToolTipText = Replace(MenuI13.Text, "&&", "&")
                Case "ToolI14"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolI14.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolI14.Visible = False Else If xLang = 0 Then ToolI14.Visible = True : ToolI14.Width = DR("Tool_Width") : ToolI14.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolI14.Visible = True : ToolI14.Width = DR("Def_Tool_Width") : ToolI14.Text = DR("Def_Tool_Caption2")
                    ToolI14.ToolTipText = Replace(MenuI14.Text, "&&", "&")
                Case "ToolI2"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolI2.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolI2.Visible = False Else If xLang = 0 Then ToolI2.Visible = True : ToolI2.Width = DR("Tool_Width") : ToolI2.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolI2.Visible = True : ToolI2.Width = DR("Def_Tool_Width") : ToolI2.Text = DR("Def_Tool_Caption2")
                    ToolI2.ToolTipText = Replace(MenuI2.Text, "&&", "&")
                Case "ToolI6"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolI6.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolI6.Visible = False Else If xLang = 0 Then ToolI6.Visible = True : ToolI6.Width = DR("Tool_Width") : ToolI6.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolI6.Visible = True : ToolI6.Width = DR("Def_Tool_Width") : ToolI6.Text = DR("Def_Tool_Caption2")
                    ToolI6.ToolTipText = Replace(MenuI6.Text, "&&", "&")
                Case "ToolI7"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolI7.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolI7.Visible = False Else If xLang = 0 Then ToolI7.Visible = True : ToolI7.Width = DR("Tool_Width") : ToolI7.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolI7.Visible = True : ToolI7.Width = DR("Def_Tool_Width") : ToolI7.Text = DR("Def_Tool_Caption2")
                    ToolI7.ToolTipText = Replace(MenuI7.Text, "&&", "&")

                ' The E items use the same width and caption rule as the rest.
                Case "ToolE1"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolE1.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolE1.Visible = False Else If xLang = 0 Then ToolE1.Visible = True : ToolE1.Width = DR("Tool_Width") : ToolE1.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolE1.Visible = True : ToolE1.Width = DR("Def_Tool_Width") : ToolE1.Text = DR("Def_Tool_Caption2")
                    ' Unlike the others, the E items take their tooltip from their own Text, so it
                    ' reflects the caption just loaded from this row. When the row hides the item,
                    ' the caption is not touched and the tooltip is built from whatever text the
                    ' item already had.
                    ToolE1.ToolTipText = Replace(ToolE1.Text, "&&", "&")

                Case "ToolE3"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolE3.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolE3.Visible = False Else If xLang = 0 Then ToolE3.Visible = True : ToolE3.Width = DR("Tool_Width") : ToolE3.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolE3.Visible = True : ToolE3.Width = DR("Def_Tool_Width") : ToolE3.Text = DR("Def_Tool_Caption2")
                    ToolE3.ToolTipText = Replace(ToolE3.Text, "&&", "&")
                Case "ToolE4"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolE4.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolE4.Visible = False Else If xLang = 0 Then ToolE4.Visible = True : ToolE4.Width = DR("Tool_Width") : ToolE4.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolE4.Visible = True : ToolE4.Width = DR("Def_Tool_Width") : ToolE4.Text = DR("Def_Tool_Caption2")
                    ToolE4.ToolTipText = Replace(ToolE4.Text, "&&", "&")
                Case "ToolE5"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolE5.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolE5.Visible = False Else If xLang = 0 Then ToolE5.Visible = True : ToolE5.Width = DR("Tool_Width") : ToolE5.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolE5.Visible = True : ToolE5.Width = DR("Def_Tool_Width") : ToolE5.Text = DR("Def_Tool_Caption2")
                    ToolE5.ToolTipText = Replace(ToolE5.Text, "&&", "&")

                ' The exit button is governed by the table like any other item, so a zero width
                ' for the current language hides it from the toolbar.
                Case "ToolExit"
                    If DR("Tool_Width") = 0 And xLang = 0 Then ToolExit.Visible = False Else If DR("Def_Tool_Width") = 0 And xLang = 1 Then ToolExit.Visible = False Else If xLang = 0 Then ToolExit.Visible = True : ToolExit.Width = DR("Tool_Width") : ToolExit.Text = DR("Tool_Caption2") Else If xLang = 1 Then ToolExit.Visible = True : ToolExit.Width = DR("Def_Tool_Width") : ToolExit.Text = DR("Def_Tool_Caption2")
                    ' The exit tooltip is taken from MenuExit, with the same ampersand collapsing
                    ' as the other items.
                    ToolExit.ToolTipText = Replace(MenuExit.Text, "&&", "&")

            End Select


        End While

        Finally
        ' Runs whether the loop finishes or a row raises an exception, closing the shared reader
        ' first and then the connection it reads from.
        DR.Close()
        Cn.Close()
        End Try
        ' Reached only when the loop ends without an exception. By this point every matching
        ' item's Visible value from the table has already been applied.
        ToolsSeparatorVisible()
    End Sub

#End Region

End Class
