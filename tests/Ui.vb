Imports System.Reflection

''' <summary>
''' Drives the program as a user does: FrmMain is started once, menus are clicked, and a Windows
''' Forms timer (it ticks inside modal loops too) answers message boxes and fills the dialogs that
''' open, through the actions that a test registers with When.
''' </summary>
Public Module Ui

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Private ReadOnly Actions As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly Busy As New HashSet(Of Form)
    Private WithEvents Pump As Timer
    ' Mono marks a form shown once its Load has returned; a Load that pumps messages (DoEvents while
    ' it fills a grid) would otherwise let an action run on a half-filled form.
    Private ReadOnly Loaded As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Main As FrmMain

    ''' <summary>The main window, loaded once with the shipped settings.</summary>
    Public Function Start() As FrmMain
        If Main Is Nothing Then
            Dim Dir As String = AppDomain.CurrentDomain.BaseDirectory
            IO.File.Copy(IO.Path.Combine(Dir, "DataBase.Mdb.orig"), IO.Path.Combine(Dir, "DataBase.Mdb"), True)
            Main = RESTAURANT.My.MyProject.Forms.FrmMain
            Main.Timer1.Interval = Integer.MaxValue
            ' The screens size themselves from the main window, which a user keeps at the screen's size.
            Main.Bounds = Screen.PrimaryScreen.WorkingArea
            Main.Show()
            Application.DoEvents()
            Pump = New Timer With {.Interval = 50}
            Pump.Start()
        End If
        Return Main
    End Function

    ''' <summary>When a form of type T shows, Act runs on it once.</summary>
    Public Sub [When](Of T As Form)(ByVal Act As Action(Of T))
        Actions.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(F) Act(DirectCast(F, T))))
    End Sub

    ''' <summary>Clicks a menu item or toolbar button of FrmMain, as a user does.</summary>
    Public Sub Click(ByVal Item As ToolStripItem)
        Item.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The company's constants check boxes CheckN (Users_Check) set to Value and saved through C1 in
    ''' the language in force, as a user sets them.
    ''' </summary>
    Public Sub Checks(ByVal Value As Boolean, ByVal ParamArray N() As Integer)
        Dim Act As Action(Of Form) = Sub(F)
                                         For Each I In N
                                             CType(F.Controls.Find("Check" & I, True)(0), CheckBox).Checked = Value
                                         Next
                                         CType(F.Controls.Find("CmdSave", True)(0), Button).PerformClick()
                                         F.Close()
                                     End Sub
        If MdlConnection.xLang = 0 Then [When](Of FrmCNA1)(Act) Else [When](Of FrmCNE1)(Act)
        Click(Start().MenuC1)
    End Sub

    ''' <summary>
    ''' A row named Name in Table, unless one is there, made as a user makes it: Add (P05) on Menu's
    ''' list (TL) opens its card (TC), whose name (SName) is filled, with what More fills, and saved.
    ''' </summary>
    Public Sub Add(Of TL As Form, TC As Form)(ByVal Menu As ToolStripItem, ByVal Table As String, ByVal Name As String, Optional ByVal More As Action(Of TC) = Nothing)
        If CLng(FilesTests.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE Name = '" & Name & "'")) > 0 Then Return
        Dim Member = Function(F As Form, Field As String) F.GetType().GetProperty(Field, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F)
        [When](Of TL)(Sub(L)
                          Member(L, "P05").PerformClick()
                          L.Close()
                      End Sub)
        [When](Of TC)(Sub(C)
                          Member(C, "SName").Text = Name
                          If More IsNot Nothing Then More(C)
                          Member(C, "CmdSave").PerformClick()
                          C.Close()
                      End Sub)
        Click(Menu)
    End Sub

    Private Sub Pump_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Pump.Tick
        ' A message box is answered first; otherwise the form a user can work in is the shown form
        ' that owns no other shown form (a dialog's owner waits behind it).
        Dim Shown = Application.OpenForms.Cast(Of Form)().Where(Function(O) O.Visible).ToList()
        Dim F As Form = Shown.LastOrDefault(Function(O) O.GetType().Name = "MessageBoxForm")
        If F IsNot Nothing Then
            Messages.Add(MessageText(F))
            F.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Yes)
            Return
        End If
        F = Shown.LastOrDefault(Function(O) O.Modal AndAlso Not Shown.Any(Function(D) D.Owner Is O))
        If F Is Nothing Then Return
        If Busy.Contains(F) Then Return
        If Loaded IsNot Nothing AndAlso Not CBool(Loaded.GetValue(F)) Then Return
        For Each A In Actions.ToList()
            If A.Key Is F.GetType() Then
                Actions.Remove(A)
                ' Posted, so that a dialog the action opens does not hold up this timer; the form's
                ' next action waits until this one has returned.
                Busy.Add(F)
                F.BeginInvoke(New Action(Sub()
                                             Try
                                                 A.Value.Invoke(F)
                                             Finally
                                                 Busy.Remove(F)
                                             End Try
                                         End Sub))
                Return
            End If
        Next
    End Sub

    Private Function MessageText(ByVal F As Form) As String
        For Each Fi As FieldInfo In F.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If Fi.FieldType Is GetType(String) AndAlso Fi.Name.ToLower().Contains("text") Then Return CStr(Fi.GetValue(F))
        Next
        Return F.Text
    End Function

End Module
