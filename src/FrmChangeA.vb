''' <summary>
''' A dialog that builds and applies one bulk change to a column of the Stock_A table. Load fills
''' List1 with display labels and two hidden lists at the same indexes: Field_List holds bracketed
''' column names and Types_List holds "S" (string) or "N" (numeric) tags. Read_List3 fills List3 and
''' Field_List3 the same way, listing the source columns. Choosing a target in List1 syncs the
''' hidden lists, picks the value editor (List2, Date1 or Text1) and limits ComboBox1 to the
''' operations that suit the field. Each change to the editor, operation or source column rebuilds
''' the SSet SET clause and the Label5 preview together, and OK_Button sends SSet, extended with
''' LastDate and SP, to Data_UpDate under SFilter.
''' </summary>
Public Class FrmChangeA
    ''' <summary>
    ''' SET clause text that OK_Button sends. Every handler below overwrites it whole rather than
    ''' appending, so it reflects the last editor or operation change, e.g. "[NH] = 7".
    ''' </summary>
    Dim SSet As String = ""
    ''' <summary>
    ''' Type tags, "S" or "N", one per List1 entry and in the same order. The list is never placed
    ''' on the form. It is kept selected at List1's index so that its Text gives the current field's
    ''' type.
    ''' </summary>
    Dim Types_List As New ListBox
    ''' <summary>
    ''' Bracketed column names, parallel to List1. Its Text is the target column placed at the start
    ''' of SSet.
    ''' </summary>
    Dim Field_List As New ListBox

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' SQL literal: O'Neil becomes
    ''' O''Neil. It is applied to text placed in quotes, while numeric values go through Val
    ''' instead.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    'قراءة القيم من المصدر
    Private Sub Read_List3()
        ' Fills List3 (labels) and Field_List3 (column names) as a pair, so index i in one matches
        ' index i in the other. Both follow the same order as List1 in the Load handler, because
        ' List1_SelectedIndexChanged copies List1's index straight into List3. A failing Add is
        ' skipped rather than stopping the fill.
        On Error Resume Next
        List3.Items.Clear() : Field_List3.Items.Clear()

        List3.Items.Add("إسم المادة بالعربي") : Field_List3.Items.Add("[NameA]")
        List3.Items.Add("إسم المادة بالإنكليزي") : Field_List3.Items.Add("[NameE]")
        List3.Items.Add("نوع المادة") : Field_List3.Items.Add("[NoPec]")
        List3.Items.Add("المجموعة") : Field_List3.Items.Add("[SGroup]")
        List3.Items.Add("المواصفات") : Field_List3.Items.Add("[Quality]")
        List3.Items.Add("القسم") : Field_List3.Items.Add("[Mensure]")
        List3.Items.Add("التحضير") : Field_List3.Items.Add("[Source]")
        List3.Items.Add("الوحدة 1") : Field_List3.Items.Add("[Type1]")
        List3.Items.Add("الوحدة 2") : Field_List3.Items.Add("[Type2]")
        List3.Items.Add("معدل التحويل") : Field_List3.Items.Add("[NumType]")
        List3.Items.Add("الحد الأدنى") : Field_List3.Items.Add("[NumLow]")
        List3.Items.Add("الحد الأعلى") : Field_List3.Items.Add("[NumHigh]")
        List3.Items.Add("نسبة الحسم") : Field_List3.Items.Add("[NH]")
        List3.Items.Add("ضريبة المبيعات") : Field_List3.Items.Add("[VAT]")
        List3.Items.Add("العملة المعتمدة") : Field_List3.Items.Add("[Money]")
        List3.Items.Add("طريقة التكلفة") : Field_List3.Items.Add("[NoTK]")
        List3.Items.Add("آخر سعر شراء وحدة1") : Field_List3.Items.Add("[Pur01]")
        List3.Items.Add("آخر سعر كلفة وحدة1") : Field_List3.Items.Add("[Pur02]")
        List3.Items.Add("أعلى سعر كلفة وحدة1") : Field_List3.Items.Add("[Pur03]")
        List3.Items.Add("وسطي الكلفة وحدة1") : Field_List3.Items.Add("[Pur04]")
        List3.Items.Add("أدنى سعر كلفة وحدة1") : Field_List3.Items.Add("[Pur05]")
        List3.Items.Add("كلفة ثابتة وحدة1") : Field_List3.Items.Add("[Pur06]")
        List3.Items.Add("آخر سعر شراء وحدة2") : Field_List3.Items.Add("[Pur11]")
        List3.Items.Add("آخر سعر كلفة وحدة2") : Field_List3.Items.Add("[Pur12]")
        List3.Items.Add("أعلى سعر كلفة وحدة2") : Field_List3.Items.Add("[Pur13]")
        List3.Items.Add("وسطي الكلفة وحدة2") : Field_List3.Items.Add("[Pur14]")
        List3.Items.Add("أدنى سعر كلفة وحدة2") : Field_List3.Items.Add("[Pur15]")
        List3.Items.Add("كلفة ثابتة وحدة2") : Field_List3.Items.Add("[Pur16]")
        List3.Items.Add("شراء أول المدة وحدة1") : Field_List3.Items.Add("[PurF11]")
        List3.Items.Add("كلفة أول المدة وحدة1") : Field_List3.Items.Add("[PurF12]")
        List3.Items.Add("شراء أول المدة وحدة2") : Field_List3.Items.Add("[PurF21]")
        List3.Items.Add("كلفة أول المدة وحدة2") : Field_List3.Items.Add("[PurF22]")
        List3.Items.Add("مبيع طاولة وحدة1") : Field_List3.Items.Add("[Sale01]")
        List3.Items.Add("مبيع سفري وحدة1") : Field_List3.Items.Add("[Sale02]")
        List3.Items.Add("مبيع توصيل وحدة1") : Field_List3.Items.Add("[Sale03]")
        List3.Items.Add("مبيع خاص 1 وحدة1") : Field_List3.Items.Add("[Sale04]")
        List3.Items.Add("مبيع خاص 2 وحدة1") : Field_List3.Items.Add("[Sale05]")
        List3.Items.Add("مبيع خاص 3 وحدة1") : Field_List3.Items.Add("[Sale06]")
        List3.Items.Add("مبيع طاولة وحدة2") : Field_List3.Items.Add("[Sale11]")
        List3.Items.Add("مبيع سفري وحدة2") : Field_List3.Items.Add("[Sale12]")
        List3.Items.Add("مبيع توصيل وحدة2") : Field_List3.Items.Add("[Sale13]")
        List3.Items.Add("مبيع خاص 1 وحدة2") : Field_List3.Items.Add("[Sale14]")
        List3.Items.Add("مبيع خاص 2 وحدة2") : Field_List3.Items.Add("[Sale15]")
        List3.Items.Add("مبيع خاص 3 وحدة2") : Field_List3.Items.Add("[Sale16]")
        List3.Items.Add("آخر سعر مبيع وحدة1") : Field_List3.Items.Add("[LSale1]")
        List3.Items.Add("أعلى سعر مبيع وحدة1") : Field_List3.Items.Add("[OSale1]")
        List3.Items.Add("أدنى سعر مبيع وحدة1") : Field_List3.Items.Add("[WSale1]")
        List3.Items.Add("وسطي السعر وحدة1") : Field_List3.Items.Add("[ASale1]")
        List3.Items.Add("آخر سعر مبيع وحدة2") : Field_List3.Items.Add("[LSale2]")
        List3.Items.Add("أعلى سعر مبيع وحدة2") : Field_List3.Items.Add("[OSale2]")
        List3.Items.Add("أدنى سعر مبيع وحدة2") : Field_List3.Items.Add("[WSale2]")
        List3.Items.Add("وسطي السعر وحدة2") : Field_List3.Items.Add("[ASale2]")
        List3.Items.Add("ملاحظات") : Field_List3.Items.Add("[Note]")
    End Sub

    'قراءة القيم
    Private Sub Read_List2()
        ' Rebuilds List2 and chooses the editor for the field now selected in Field_List. Lookup
        ' fields load their choices from a table and fixed-choice fields get literal items; every
        ' other field gets Text1. Exactly one of List2, Date1 and Text1 ends up visible, and the
        ' handlers below test that to know where the value comes from.
        On Error Resume Next
        List2.Items.Clear()
        If Field_List.Text = "[Money]" Then
            ' The three database branches differ only in which global command and reader they use,
            ' and in MySQL leaving out the square brackets around the table name. Each reader is
            ' closed before its branch ends.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                GDR = GSQLCmd.ExecuteReader()
                Do While GDR.Read
                    List2.Items.Add(GDR.Item("Money"))
                Loop
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                AccessDR = AccessCmd.ExecuteReader()
                Do While AccessDR.Read
                    List2.Items.Add(AccessDR.Item("Money"))
                Loop
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                MyDR = MySQLCmd.ExecuteReader()
                Do While MyDR.Read
                    List2.Items.Add(MyDR.Item("Money"))
                Loop
                MyDR.Close()
            End If
            ' Preselects the first row. Setting List2.Text selects the matching item, which raises
            ' List2.SelectedIndexChanged. If the table returned no rows, Items(0) raises an error
            ' that On Error Resume Next skips, leaving List2 with no selection.
            Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = List2.Items(0).ToString
        ElseIf Field_List.Text = "[SGroup]" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_W]"
                GDR = GSQLCmd.ExecuteReader()
                Do While GDR.Read
                    List2.Items.Add(GDR.Item("Name"))
                Loop
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_W]"
                AccessDR = AccessCmd.ExecuteReader()
                Do While AccessDR.Read
                    List2.Items.Add(AccessDR.Item("Name"))
                Loop
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_W"
                MyDR = MySQLCmd.ExecuteReader()
                Do While MyDR.Read
                    List2.Items.Add(MyDR.Item("Name"))
                Loop
                MyDR.Close()
            End If
            Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = List2.Items(0).ToString
        ElseIf Field_List.Text = "[Mensure]" Or Field_List.Text = "[Source]" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_Z]"
                GDR = GSQLCmd.ExecuteReader()
                Do While GDR.Read
                    List2.Items.Add(GDR.Item("Ras"))
                Loop
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_Z]"
                AccessDR = AccessCmd.ExecuteReader()
                Do While AccessDR.Read
                    List2.Items.Add(AccessDR.Item("Ras"))
                Loop
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_Z"
                MyDR = MySQLCmd.ExecuteReader()
                Do While MyDR.Read
                    List2.Items.Add(MyDR.Item("Ras"))
                Loop
                MyDR.Close()
            End If
            Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = List2.Items(0).ToString
        ElseIf Field_List.Text = "[NoPec]" Then
            ' Two literal choices. The chosen label is also what OK_Button later passes through
            ' To_English into [NoPecE].
            List2.Items.Add("مخزنية") : List2.Items.Add("لامخزنية")
            Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = "مخزنية"
        ElseIf Field_List.Text = "[NoTK]" Then
            ' Five literal choices for [NoTK]. OK_Button mirrors the chosen one into [NoTKE].
            List2.Items.Add("آخر سعر تكلفة") : List2.Items.Add("أعلى سعر تكلفة") : List2.Items.Add("وسطي التكلفة") : List2.Items.Add("أدنى سعر تكلفة") : List2.Items.Add("سعر تكلفة ثابت")
            Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = "آخر سعر تكلفة"
        ElseIf Field_List.Text = "[Date]" Then
            ' A "[Date]" field shows the date picker, preset to today.
            List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Text = Now.Date
        Else
            ' Free text entry. The field's type sets the starting text: "" for string fields and
            ' "0" for numeric ones, so a numeric field starts with a value Val reads as a number.
            List2.Visible = False : Date1.Visible = False : Text1.Visible = True
            If Types_List.Text = "S" Then Text1.Text = ""
            If Types_List.Text = "N" Then Text1.Text = "0"
        End If

    End Sub

    Private Sub FrmChangeA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters here. Read_List3 must run before List1.SelectedIndex is set, because the
        ' List1.SelectedIndexChanged that follows copies the index into List3, and List3 needs its
        ' items already present.
        On Error Resume Next
        List1.Items.Clear() : Text1.Clear()
        Read_List3()

        ' The three Adds on each line below keep List1, Field_List and Types_List aligned. To add
        ' or remove a field, change all three on the same line and the matching line in
        ' Read_List3. Otherwise every later index points at the wrong column or type.
        Field_List.Items.Clear() : Types_List.Items.Clear()
        List1.Items.Add("إسم المادة بالعربي") : Field_List.Items.Add("[NameA]") : Types_List.Items.Add("S")
        List1.Items.Add("إسم المادة بالإنكليزي") : Field_List.Items.Add("[NameE]") : Types_List.Items.Add("S")
        List1.Items.Add("نوع المادة") : Field_List.Items.Add("[NoPec]") : Types_List.Items.Add("S")
        List1.Items.Add("المجموعة") : Field_List.Items.Add("[SGroup]") : Types_List.Items.Add("S")
        List1.Items.Add("المواصفات") : Field_List.Items.Add("[Quality]") : Types_List.Items.Add("S")
        List1.Items.Add("القسم") : Field_List.Items.Add("[Mensure]") : Types_List.Items.Add("S")
        List1.Items.Add("التحضير") : Field_List.Items.Add("[Source]") : Types_List.Items.Add("S")
        List1.Items.Add("الوحدة 1") : Field_List.Items.Add("[Type1]") : Types_List.Items.Add("S")
        List1.Items.Add("الوحدة 2") : Field_List.Items.Add("[Type2]") : Types_List.Items.Add("S")
        List1.Items.Add("معدل التحويل") : Field_List.Items.Add("[NumType]") : Types_List.Items.Add("N")
        List1.Items.Add("الحد الأدنى") : Field_List.Items.Add("[NumLow]") : Types_List.Items.Add("N")
        List1.Items.Add("الحد الأعلى") : Field_List.Items.Add("[NumHigh]") : Types_List.Items.Add("N")
        List1.Items.Add("نسبة الحسم") : Field_List.Items.Add("[NH]") : Types_List.Items.Add("N")
        List1.Items.Add("ضريبة المبيعات") : Field_List.Items.Add("[VAT]") : Types_List.Items.Add("N")
        List1.Items.Add("العملة المعتمدة") : Field_List.Items.Add("[Money]") : Types_List.Items.Add("S")
        List1.Items.Add("طريقة التكلفة") : Field_List.Items.Add("[NoTK]") : Types_List.Items.Add("S")
        List1.Items.Add("آخر سعر شراء وحدة1") : Field_List.Items.Add("[Pur01]") : Types_List.Items.Add("N")
        List1.Items.Add("آخر سعر كلفة وحدة1") : Field_List.Items.Add("[Pur02]") : Types_List.Items.Add("N")
        List1.Items.Add("أعلى سعر كلفة وحدة1") : Field_List.Items.Add("[Pur03]") : Types_List.Items.Add("N")
        List1.Items.Add("وسطي الكلفة وحدة1") : Field_List.Items.Add("[Pur04]") : Types_List.Items.Add("N")
        List1.Items.Add("أدنى سعر كلفة وحدة1") : Field_List.Items.Add("[Pur05]") : Types_List.Items.Add("N")
        List1.Items.Add("كلفة ثابتة وحدة1") : Field_List.Items.Add("[Pur06]") : Types_List.Items.Add("N")
        List1.Items.Add("آخر سعر شراء وحدة2") : Field_List.Items.Add("[Pur11]") : Types_List.Items.Add("N")
        List1.Items.Add("آخر سعر كلفة وحدة2") : Field_List.Items.Add("[Pur12]") : Types_List.Items.Add("N")
        List1.Items.Add("أعلى سعر كلفة وحدة2") : Field_List.Items.Add("[Pur13]") : Types_List.Items.Add("N")
        List1.Items.Add("وسطي الكلفة وحدة2") : Field_List.Items.Add("[Pur14]") : Types_List.Items.Add("N")
        List1.Items.Add("أدنى سعر كلفة وحدة2") : Field_List.Items.Add("[Pur15]") : Types_List.Items.Add("N")
        List1.Items.Add("كلفة ثابتة وحدة2") : Field_List.Items.Add("[Pur16]") : Types_List.Items.Add("N")
        List1.Items.Add("شراء أول المدة وحدة1") : Field_List.Items.Add("[PurF11]") : Types_List.Items.Add("N")
        List1.Items.Add("كلفة أول المدة وحدة1") : Field_List.Items.Add("[PurF12]") : Types_List.Items.Add("N")
        List1.Items.Add("شراء أول المدة وحدة2") : Field_List.Items.Add("[PurF21]") : Types_List.Items.Add("N")
        List1.Items.Add("كلفة أول المدة وحدة2") : Field_List.Items.Add("[PurF22]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع طاولة وحدة1") : Field_List.Items.Add("[Sale01]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع سفري وحدة1") : Field_List.Items.Add("[Sale02]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع توصيل وحدة1") : Field_List.Items.Add("[Sale03]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع خاص 1 وحدة1") : Field_List.Items.Add("[Sale04]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع خاص 2 وحدة1") : Field_List.Items.Add("[Sale05]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع خاص 3 وحدة1") : Field_List.Items.Add("[Sale06]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع طاولة وحدة2") : Field_List.Items.Add("[Sale11]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع سفري وحدة2") : Field_List.Items.Add("[Sale12]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع توصيل وحدة2") : Field_List.Items.Add("[Sale13]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع خاص 1 وحدة2") : Field_List.Items.Add("[Sale14]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع خاص 2 وحدة2") : Field_List.Items.Add("[Sale15]") : Types_List.Items.Add("N")
        List1.Items.Add("مبيع خاص 3 وحدة2") : Field_List.Items.Add("[Sale16]") : Types_List.Items.Add("N")
        List1.Items.Add("آخر سعر مبيع وحدة1") : Field_List.Items.Add("[LSale1]") : Types_List.Items.Add("N")
        List1.Items.Add("أعلى سعر مبيع وحدة1") : Field_List.Items.Add("[OSale1]") : Types_List.Items.Add("N")
        List1.Items.Add("أدنى سعر مبيع وحدة1") : Field_List.Items.Add("[WSale1]") : Types_List.Items.Add("N")
        List1.Items.Add("وسطي السعر وحدة1") : Field_List.Items.Add("[ASale1]") : Types_List.Items.Add("N")
        List1.Items.Add("آخر سعر مبيع وحدة2") : Field_List.Items.Add("[LSale2]") : Types_List.Items.Add("N")
        List1.Items.Add("أعلى سعر مبيع وحدة2") : Field_List.Items.Add("[OSale2]") : Types_List.Items.Add("N")
        List1.Items.Add("أدنى سعر مبيع وحدة2") : Field_List.Items.Add("[WSale2]") : Types_List.Items.Add("N")
        List1.Items.Add("وسطي السعر وحدة2") : Field_List.Items.Add("[ASale2]") : Types_List.Items.Add("N")
        List1.Items.Add("ملاحظات") : Field_List.Items.Add("[Note]") : Types_List.Items.Add("S")

        ' Selecting index 0 raises List1.SelectedIndexChanged, which sets up the editor and the
        ' operations for the first field.
        List1.SelectedIndex = 0 : ComboBox1.Text = "= قيمة ثابتة"

    End Sub

    Private Sub List1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        ' Runs whenever the target field changes. It syncs the hidden lists, rebuilds the value
        ' editor and refills ComboBox1 with the operations that suit the field. Last, it points
        ' List3 at the same column as the default source.
        On Error Resume Next
        ' Both hidden lists must follow List1 before Read_List2 runs, because it reads
        ' Field_List.Text and Types_List.Text.
        Types_List.SelectedIndex = List1.SelectedIndex : Field_List.SelectedIndex = List1.SelectedIndex
        Read_List2()

        ComboBox1.Items.Clear() : ComboBox1.Items.Add("= قيمة ثابتة")
        ' The field-plus-value operation is offered only with free text entry (List2 hidden). For
        ' a lookup field such as [Money], only the constant operation appears.
        If (Types_List.Items(List1.SelectedIndex) = "N" Or Types_List.Items(List1.SelectedIndex) = "S") And List2.Visible = False Then ComboBox1.Items.Add("= الحقل + قيمة")
        If Types_List.Items(List1.SelectedIndex) = "N" Then ComboBox1.Items.Add("= الحقل - قيمة")
        ' In a single-line If, every colon-separated statement after Then is conditional, so all
        ' four options are added only for numeric fields. A numeric field ends with seven
        ' operations: constant, plus, minus, times, divide, value-minus-field and
        ' value-divided-by-field. A string field edited in Text1 gets three.
        If Types_List.Items(List1.SelectedIndex) = "N" Then ComboBox1.Items.Add("= الحقل × قيمة") : ComboBox1.Items.Add("= الحقل ÷ قيمة") : ComboBox1.Items.Add("= قيمة - الحقل") : ComboBox1.Items.Add("= قيمة ÷ الحقل")
        If Types_List.Items(List1.SelectedIndex) = "S" And List2.Visible = False Then ComboBox1.Items.Add("= قيمة + الحقل")
        ' On MySQL a string field is limited to the constant operation. Clear and Add both sit
        ' inside the same single-line If.
        If DatabaseType = DatabaseTypes.MySql And Types_List.Items(List1.SelectedIndex) = "S" Then ComboBox1.Items.Clear() : ComboBox1.Items.Add("= قيمة ثابتة")
        ' Resets the operation to constant for each new field, so the previous field's operation
        ' does not carry over.
        ComboBox1.Text = "= قيمة ثابتة"
        ' Defaults the source column to the target itself. For example, picking [NumLow] makes the
        ' minus operation mean [NumLow] = Round([NumLow] - value, ...).
        List3.SelectedIndex = List1.SelectedIndex : Field_List3.SelectedIndex = List3.SelectedIndex
    End Sub

    ''' <summary>
    ''' Rebuilds SSet and the preview when a List2 choice or the source column changes, but only
    ''' while List2 is the active editor. SSet gets the value escaped with SqlText, while Label5
    ''' shows it raw.
    ''' </summary>
    Private Sub List2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List2.SelectedIndexChanged, List3.SelectedIndexChanged
        If List2.Visible = False Then Exit Sub
        ' Field_List3 is never shown, so each handler re-syncs it to List3 before reading its
        ' Text.
        Field_List3.SelectedIndex = List3.SelectedIndex
        Select Case ComboBox1.Text
            Case "= قيمة ثابتة"
                Label5.Text = List1.Text & " = '" & List2.Text & "'" : SSet = Field_List.Text & " = '" & SqlText(List2.Text) & "'"
            Case "= الحقل + قيمة"
                ' In the SET text, the source column and the quoted value are joined with &.
                ' Label5 shows + between the display labels instead.
                Label5.Text = List1.Text & " = " & List3.Text & " + '" & List2.Text & "'" : SSet = Field_List.Text & " = " & Field_List3.Text & " & '" & SqlText(List2.Text) & "'"
            Case "= قيمة + الحقل"
                Label5.Text = List1.Text & " = " & List2.Text & " + '" & List3.Text & "'" : SSet = Field_List.Text & " = " & List2.Text & " & '" & Field_List3.Text & "'"
        End Select
    End Sub

    Private Sub Date1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Date1.ValueChanged
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Label5 uses a fixed display format for each database, while the SQL literal is
            ' formatted with S_Date. Access gets # around the date; SQL Server and MySQL get a
            ' quoted string.
            Label5.Text = List1.Text & " = '" & Format(Date1.Value, "dd/MM/yyyy") & "'" : SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            Label5.Text = List1.Text & " = #" & Format(Date1.Value, "dd/MM/yyyy") & "#" : SSet = Field_List.Text & " = #" & Format(Date1.Value, S_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Label5.Text = List1.Text & " = '" & Format(Date1.Value, "yyyy-MM-dd") & "'" : SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
        End If
    End Sub
    Private Sub Text1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.TextChanged, List3.SelectedIndexChanged
        ' Rebuilds SSet from Text1 for the current operation. It is also wired to List3, so
        ' changing the source column refreshes these expressions. Numeric values go through Val,
        ' which places them unquoted and turns text it cannot read into 0: Val("12.5kg") gives
        ' 12.5 and Val("") gives 0.
        Field_List3.SelectedIndex = List3.SelectedIndex
        Select Case ComboBox1.Text
            Case "= قيمة ثابتة"
                If Types_List.Text = "S" Then
                    Label5.Text = List1.Text & " = '" & Text1.Text & "'" : SSet = Field_List.Text & " = '" & SqlText(Text1.Text) & "'"
                ElseIf Types_List.Text = "N" Then
                    ' For example, Text1 "7" on the [NH] field gives SSet "[NH] = 7".
                    Label5.Text = List1.Text & " = " & Val(Text1.Text) : SSet = Field_List.Text & " = " & Val(Text1.Text)
                End If
            Case "= الحقل + قيمة"
                If Types_List.Text = "S" Then
                    Label5.Text = List1.Text & " = " & List3.Text & " + '" & Text1.Text & "'" : SSet = Field_List.Text & " = " & Field_List3.Text & " & '" & SqlText(Text1.Text) & "'"
                ElseIf Types_List.Text = "N" Then
                    ' Numeric results are wrapped in Round to Users_Digits decimal places. With
                    ' target [Sale01], source [Pur01], Text1 "2.5" and Users_Digits 2, SSet is
                    ' "[Sale01] = Round([Pur01] + 2.5, 2)".
                    Label5.Text = List1.Text & " = " & List3.Text & " + " & Val(Text1.Text) : SSet = Field_List.Text & " = Round(" & Field_List3.Text & " + " & Val(Text1.Text) & ", " & Users_Digits & ")"
                End If
            Case "= الحقل - قيمة"
                Label5.Text = List1.Text & " = " & List3.Text & " - " & Val(Text1.Text) : SSet = Field_List.Text & " = Round(" & Field_List3.Text & " - " & Val(Text1.Text) & ", " & Users_Digits & ")"
            Case "= الحقل × قيمة"
                Label5.Text = List1.Text & " = " & List3.Text & " × " & Val(Text1.Text) : SSet = Field_List.Text & " = Round(" & Field_List3.Text & " * " & Val(Text1.Text) & ", " & Users_Digits & ")"
            Case "= الحقل ÷ قيمة"
                ' A divisor that Val reads as 0 is replaced by 1. Assigning Text1.Text raises
                ' TextChanged again; that nested call finds 1 and builds SSet, then this call
                ' rebuilds the same SSet with 1 as divisor.
                If Val(Text1.Text) = 0 Then Text1.Text = 1
                Label5.Text = List1.Text & " = " & List3.Text & " ÷ " & Val(Text1.Text) : SSet = Field_List.Text & " = Round(" & Field_List3.Text & " / " & Val(Text1.Text) & ", " & Users_Digits & ")"
            Case "= قيمة - الحقل"
                ' The operand order is reversed here. For example, Text1 "100" with source [NH]
                ' gives Round(100 - [NH], digits).
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " - " & List3.Text : SSet = Field_List.Text & " = Round(" & Val(Text1.Text) & " - " & Field_List3.Text & ", " & Users_Digits & ")"
            Case "= قيمة ÷ الحقل"
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " ÷ " & List3.Text : SSet = Field_List.Text & " = Round(" & Val(Text1.Text) & " / " & Field_List3.Text & ", " & Users_Digits & ")"
            Case "= قيمة + الحقل"
                ' Puts the escaped text in front of the source column, the mirror of the
                ' field-plus-value case.
                Label5.Text = List1.Text & " = '" & Text1.Text & "' + " & List3.Text : SSet = Field_List.Text & " = '" & SqlText(Text1.Text) & "' & " & Field_List3.Text
        End Select
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged, List3.SelectedIndexChanged
        ' Applies a newly chosen operation. It shows List3 for each operation that reads a source
        ' column and hides it for the constant one. It then rebuilds SSet from whichever editor is
        ' visible, so the preview is right without the user touching the value again.
        Field_List3.SelectedIndex = List3.SelectedIndex
        Select Case ComboBox1.Text
            Case "= قيمة ثابتة"
                ' For the constant operation, the visible editor decides the literal. A List2
                ' choice is quoted and escaped, a date uses its database's syntax, and Text1 is
                ' quoted for strings and bare for numbers.
                List3.Visible = False
                If List2.Visible = True Then
                    Label5.Text = List1.Text & " = '" & List2.Text & "'" : SSet = Field_List.Text & " = '" & SqlText(List2.Text) & "'"
                ElseIf Date1.Visible = True And DatabaseType = DatabaseTypes.SQLServer Then
                    Label5.Text = List1.Text & " = '" & Format(Date1.Value, "yyyy/MM/dd") & "'" : SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
                ElseIf Date1.Visible = True And DatabaseType = DatabaseTypes.Access Then
                    Label5.Text = List1.Text & " = #" & Format(Date1.Value, "yyyy/MM/dd") & "#" : SSet = Field_List.Text & " = #" & Format(Date1.Value, S_Date) & "#"
                ElseIf Date1.Visible = True And DatabaseType = DatabaseTypes.MySql Then
                    Label5.Text = List1.Text & " = '" & Format(Date1.Value, "yyyy-MM-dd") & "'" : SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
                ElseIf Text1.Visible = True Then
                    If Types_List.Text = "S" Then
                        Label5.Text = List1.Text & " = '" & Text1.Text & "'" : SSet = Field_List.Text & " = '" & SqlText(Text1.Text) & "'"
                    ElseIf Types_List.Text = "N" Then
                        Label5.Text = List1.Text & " = " & Val(Text1.Text) : SSet = Field_List.Text & " = " & Val(Text1.Text)
                    End If
                End If
            Case "= الحقل + قيمة"
                List3.Visible = True
                If List2.Visible = True And Types_List.Text <> "B" Then
                    Label5.Text = List1.Text & " = " & List3.Text & " + '" & List2.Text & "'" : SSet = Field_List.Text & " = " & Field_List3.Text & " & '" & SqlText(List2.Text) & "'"
                ElseIf Text1.Visible = True Then
                    If Types_List.Text = "S" Then
                        Label5.Text = List1.Text & " = " & List3.Text & " + '" & Text1.Text & "'" : SSet = Field_List.Text & " = " & Field_List3.Text & " & '" & SqlText(Text1.Text) & "'"
                    ElseIf Types_List.Text = "N" Then
                        Label5.Text = List1.Text & " = " & List3.Text & " + " & Val(Text1.Text) : SSet = Field_List.Text & " = Round(" & Field_List3.Text & " + " & Val(Text1.Text) & ", " & Users_Digits & ")"
                    End If
                End If
            Case "= الحقل - قيمة"
                ' The arithmetic operations appear only for numeric fields, and Read_List2 gives
                ' every numeric field Text1. These cases therefore read Text1 directly without
                ' checking which editor is visible.
                List3.Visible = True
                Label5.Text = List1.Text & " = " & List3.Text & " - " & Val(Text1.Text) : SSet = Field_List.Text & " = Round(" & Field_List3.Text & " - " & Val(Text1.Text) & ", " & Users_Digits & ")"
            Case "= الحقل × قيمة"
                List3.Visible = True
                Label5.Text = List1.Text & " = " & List3.Text & " × " & Val(Text1.Text) : SSet = Field_List.Text & " = Round(" & Field_List3.Text & " * " & Val(Text1.Text) & ", " & Users_Digits & ")"
            Case "= الحقل ÷ قيمة"
                ' Same zero-divisor guard as in Text1_TextChanged. The assignment raises
                ' TextChanged, which builds SSet before the next line builds it again.
                List3.Visible = True : If Val(Text1.Text) = 0 Then Text1.Text = 1
                Label5.Text = List1.Text & " = " & List3.Text & " ÷ " & Val(Text1.Text) : SSet = Field_List.Text & " = Round(" & Field_List3.Text & " / " & Val(Text1.Text) & ", " & Users_Digits & ")"
            Case "= قيمة - الحقل"
                List3.Visible = True
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " - " & List3.Text : SSet = Field_List.Text & " = Round(" & Val(Text1.Text) & " - " & Field_List3.Text & ", " & Users_Digits & ")"
            Case "= قيمة ÷ الحقل"
                List3.Visible = True
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " ÷ " & List3.Text : SSet = Field_List.Text & " = Round(" & Val(Text1.Text) & " / " & Field_List3.Text & ", " & Users_Digits & ")"
            Case "= قيمة + الحقل"
                List3.Visible = True
                Label5.Text = List1.Text & " = '" & Text1.Text & "' + " & List3.Text : SSet = Field_List.Text & " = '" & SqlText(Text1.Text) & "' & " & Field_List3.Text
        End Select
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Any failing statement below stops the remaining updates, shows the error and leaves the
        ' dialog open without DialogResult.Yes.
        On Error GoTo ErrHandler
        ' Any answer other than Yes, including Cancel or closing the box, exits without changes
        ' and keeps the dialog open.
        If MsgBox("إنتبه ! أنت على وشك تغيير لا يمكنك الرجوع عنه  ، فهل أنت متأكد من التغيير ؟", vbYesNoCancel + vbQuestion, STitle) <> MsgBoxResult.Yes Then Exit Sub
        ' Every update also stamps [LastDate] with today's date in S_Date form and sets [SP] from
        ' Change_To_String(False).
        SSet = SSet & ", [LastDate] = '" & Format(Now.Date, S_Date) & "', [SP] = " & Change_To_String(False)
        ' The main update runs first, under the same SFilter as the companion updates below. If a
        ' companion step then fails, the main update has already been sent.
        Data_UpDate("Stock_A", SSet, SFilter)
        ' Receives the RMoney value of the chosen currency.
        Dim FF As String = ""
        Select Case Field_List.Text
            Case "[NoPec]"
                ' [NoPec] and [NoTK] each keep a second form of the chosen label, made by
                ' To_English, in [NoPecE] and [NoTKE].
                Data_UpDate("Stock_A", "[NoPecE] = '" & To_English(List2.Text) & "', [SP] = " & Change_To_String(False), SFilter)
            Case "[Money]"
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Only the first matching ACC_Y row is read. If none matches, reading its item
                    ' raises an error, and control jumps to ErrHandler with the reader still open.
                    GSQLCmd.CommandText = "SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(List2.Text) & "'" : GDR = GSQLCmd.ExecuteReader() : GDR.Read() : FF = GDR.Item("RMoney") : GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(List2.Text) & "'" : AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read() : FF = AccessDR.Item("RMoney") : AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "SELECT * FROM ACC_Y Where Money = '" & SqlText(List2.Text) & "'" : MyDR = MySQLCmd.ExecuteReader() : MyDR.Read() : FF = MyDR.Item("RMoney") : MyDR.Close()
                End If
                ' Copies that currency's RMoney onto the same rows, so it matches the new [Money]
                ' value.
                Data_UpDate("Stock_A", "[RMoney] = '" & SqlText(FF) & "', [SP] = " & Change_To_String(False), SFilter)
            Case "[NoTK]"
                Data_UpDate("Stock_A", "[NoTKE] = '" & To_English(List2.Text) & "', [SP] = " & Change_To_String(False), SFilter)
        End Select
        ' DialogResult.Yes tells the caller that the update statements were run.
        Me.DialogResult = DialogResult.Yes : Me.Close()
        Exit Sub
ErrHandler:
        ' Closes readers left open by a failed currency lookup. The other fields run no query in
        ' this method, so this cleanup is limited to the [Money] path.
        If Field_List.Text = "[Money]" Then
            If GDR IsNot Nothing Then GDR.Close()
            If AccessDR IsNot Nothing Then AccessDR.Close()
            If MyDR IsNot Nothing Then MyDR.Close()
        End If
        MsgBox(Err.Description, vbCritical, STitle)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel returns DialogResult.Cancel without touching the database.
        Me.DialogResult = DialogResult.Cancel : Me.Close()
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' Filters keystrokes by field type. Numeric fields accept only backspace (8), minus (45),
        ' period (46) and the digits 0-9 (48-57), so Val sees a number. Other fields reject the
        ' apostrophe. Setting Handled to True drops the key.
        If Types_List.Items(List1.SelectedIndex) = "N" Then
            If (Asc(e.KeyChar) = 8) Or (Asc(e.KeyChar) = 45) Or (Asc(e.KeyChar) = 46) Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        ElseIf e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub
End Class
