' Holds the program-wide state of a restaurant application in one module: the signed-in user's
' settings, a connection, command and reader for each database backend, tables of number words,
' and the routines that connect to and read from the database. Connection settings go from the
' local DataBase.Mdb through GetConnection into SrvrConnectionString. GeneralConnection and
' OldGeneralConnection add a database name to that string and open the connection that matches
' DatabaseType. Read_Constants then fills the Users_* fields from the Constants, Others, ACC_Y and
' ACC_T tables over the connection GeneralConnection opened, so it must run after a successful
' connect. The query routines reuse the shared command and reader fields, so each closes its
' reader before the next query. The last region derives digit strings from a removable drive's
' serial and the board serial.
Imports RESTAURANT.Module2
Imports RESTAURANT.Module1
Imports System.IO
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Management
Module MdlConnection

    Public Footer As String = ""
    Public Header As String = ""

    ''' <summary>
    ''' Users_Number selects the row of Constants and Others that Read_Constants loads; it stays 0
    ''' until set from outside this module.
    ''' </summary>
    Public Users_Number As Int64 = 0
    Public Users_UserName As String = ""
    ' Lists rather than arrays, so that both Users_CheckL(n) and Users_CheckL.Item(n) read them.
    Public Users_CheckL As New List(Of Boolean)(New Boolean(169) {})
    ''' <summary>
    ''' VB array bounds are upper bounds, so this declares 101 flags, indexes 0 to 100.
    ''' </summary>
    Public Users_EmpChk(100) As Boolean
    ''' <summary>
    ''' New Boolean(39) allocates 40 elements, indexes 0 to 39, one for each column Check0 to
    ''' Check39 that Read_Constants copies from the Constants row.
    ''' </summary>
    Public Users_Check As New List(Of Boolean)(New Boolean(39) {})
    Public Users_Stock As String = ""
    Public Users_Group As String = ""
    Public Users_Kind As String = ""
    Public Users_Money As String = ""
    Public Users_RmzMoney As String = ""
    ''' <summary>
    ''' Users_SolM and Users_SolM1 start at 1. Get_Money overwrites them from the SolM column of the
    ''' ACC_Y row whose Money matches Users_Money or Users_Money1. If no row matches, they keep
    ''' their previous value.
    ''' </summary>
    Public Users_SolM As Double = 1
    Public Users_Money1 As String = ""
    Public Users_RmzMoney1 As String = ""
    Public Users_SolM1 As Double = 1

    ''' <summary>
    ''' Filled by Read_Constants: the E variants hold the To_English result of the SalePrice and
    ''' PurPrice columns, and Users_WeekEnd is read from the PurPriceE column.
    ''' </summary>
    Public Users_SalePrice As String = ""
    Public Users_SalePriceE As String = ""
    Public Users_PurPrice As String = ""
    Public Users_PurPriceE As String = ""
    Public Users_WeekEnd As String = ""

    ''' <summary>
    ''' Pairs 1 to 14 come from the Code1 to Name14 columns of Constants. Pair 15 is read instead
    ''' from ACC_T row 19: Users_Name15 takes its Note column and Users_Code15 its NumDoc column.
    ''' </summary>
    Public Users_Code1 As String = ""
    Public Users_Name1 As String = ""
    Public Users_Code2 As String = ""
    Public Users_Name2 As String = ""
    Public Users_Code3 As String = ""
    Public Users_Name3 As String = ""
    Public Users_Code4 As String = ""
    Public Users_Name4 As String = ""
    Public Users_Code5 As String = ""
    Public Users_Name5 As String = ""
    Public Users_Code6 As String = ""
    Public Users_Name6 As String = ""
    Public Users_Code7 As String = ""
    Public Users_Name7 As String = ""
    Public Users_Code8 As String = ""
    Public Users_Name8 As String = ""
    Public Users_Code9 As String = ""
    Public Users_Name9 As String = ""
    Public Users_Code10 As String = ""
    Public Users_Name10 As String = ""
    Public Users_Code11 As String = ""
    Public Users_Name11 As String = ""
    Public Users_Code12 As String = ""
    Public Users_Name12 As String = ""
    Public Users_Code13 As String = ""
    Public Users_Name13 As String = ""
    Public Users_Code14 As String = ""
    Public Users_Name14 As String = ""
    Public Users_Code15 As String = ""
    Public Users_Name15 As String = ""

    ''' <summary>
    ''' Loaded from the NumCode1 to NumCode14 columns of the same Constants row.
    ''' </summary>
    Public Users_NumCode1 As Int64 = 0
    Public Users_NumCode2 As Int64 = 0
    Public Users_NumCode3 As Int64 = 0
    Public Users_NumCode4 As Int64 = 0
    Public Users_NumCode5 As Int64 = 0
    Public Users_NumCode6 As Int64 = 0
    Public Users_NumCode7 As Int64 = 0
    Public Users_NumCode8 As Int64 = 0
    Public Users_NumCode9 As Int64 = 0
    Public Users_NumCode10 As Int64 = 0
    Public Users_NumCode11 As Int64 = 0
    Public Users_NumCode12 As Int64 = 0
    Public Users_NumCode13 As Int64 = 0
    Public Users_NumCode14 As Int64 = 0

    Public Users_Title1 As String = ""
    Public Users_Title2 As String = ""
    Public Users_Title3 As String = ""

    ''' <summary>
    ''' Stays 2 until Read_Constants reads the Digits column. The Byte type limits it to 0 to 255; a
    ''' value outside that range raises an error there, which On Error Resume Next skips, so the old
    ''' value remains.
    ''' </summary>
    Public Users_Digits As Byte = 2

    Public Users_DataBase As String = ""

    ''' <summary>
    ''' Text01 to Text20 come from the Others row that has the same Number as the Constants row.
    ''' </summary>
    Public Users_Text01 As String = ""
    Public Users_Text02 As String = ""
    Public Users_Text03 As String = ""
    Public Users_Text04 As String = ""
    Public Users_Text05 As String = ""
    Public Users_Text06 As String = ""
    Public Users_Text07 As String = ""
    Public Users_Text08 As String = ""
    Public Users_Text09 As String = ""
    Public Users_Text10 As String = ""
    Public Users_Text11 As String = ""
    Public Users_Text12 As String = ""
    Public Users_Text13 As String = ""
    Public Users_Text14 As String = ""
    Public Users_Text15 As String = ""
    Public Users_Text16 As String = ""
    Public Users_Text17 As String = ""
    Public Users_Text18 As String = ""
    Public Users_Text19 As String = ""
    Public Users_Text20 As String = ""

    ''' <summary>
    ''' Read_ACC_T fills the ACC_T fields below. Their initial values matter: when an ACC_T row is
    ''' missing, Read_ACC_T inserts one built from the values passed in. For example, Num17 = 12 and
    ''' Num18 = 11 become the stored values of rows 17 and 18 the first time they are read.
    ''' </summary>
    Public Users_ACC_T_VAT As Double = 0
    Public Users_ACC_T_Num1 As Integer = 0
    Public Users_ACC_T_Num2 As Integer = 0
    Public Users_ACC_T_Num3 As Integer = 0
    Public Users_ACC_T_Num5 As Integer = 0
    Public Users_ACC_T_Num6 As Integer = 0
    Public Users_ACC_T_Num17 As Integer = 12
    Public Users_ACC_T_Num18 As Integer = 11
    Public Users_ACC_T_Amount1 As Double = 0
    Public Users_ACC_T_Amount5 As Double = 0
    Public Users_ACC_T_Amount6 As Double = 0
    Public Users_ACC_T_Note1 As String = ""
    Public Users_ACC_T_Note2 As String = ""
    Public Users_ACC_T_Note3 As String = ""
    Public Users_ACC_T_Note4 As String = ""
    Public Users_ACC_T_Note5 As String = ""
    Public Users_ACC_T_Note6 As String = ""
    Public Users_ACC_T_Note17 As String = 70
    Public Users_ACC_T_Note18 As String = 70
    Public Users_ACC_T_NumDoc1 As String = ""
    Public Users_ACC_T_NumDoc2 As String = ""
    Public Users_ACC_T_NumDoc3 As String = ""
    Public Users_ACC_T_NumDoc4 As String = ""
    Public Users_ACC_T_NumDoc6 As String = ""
    Public Users_ACC_T_NumDoc17 As String = 100
    Public Users_ACC_T_NumDoc18 As String = 100
    ''' <summary>
    ''' Six elements each, indexes 0 to 5. Read_Constants fills Header(0) to Header(4) from the Note
    ''' column of ACC_T rows 7 to 11, and Footer(0) to Footer(4) from rows 12 to 16.
    ''' </summary>
    Public Users_ACC_T_Users_Header(5) As String
    Public Users_ACC_T_Users_Footer(5) As String

    ''' <summary>
    ''' Users_ACC_T_Year and Users_ACC_T_VAT come from the Num and Amount columns of ACC_T row 9.
    ''' Users_ACC_T_InvDigit comes from the Num column of row 10.
    ''' </summary>
    Public Users_ACC_T_Year As Integer = 0
    Public Users_ACC_T_InvDigit As Integer = 0
    ''' <summary>
    ''' Read_Constants rebuilds this as a run of "0" characters, one for each unit of
    ''' Users_ACC_T_InvDigit: 4 gives "0000", and 0 or a negative count gives "".
    ''' </summary>
    Public tUsers_ACC_T_InvDigit As String = ""
    ''' <summary>
    ''' Row 20 supplies FromEmail from NumDoc and FromPassword from Note. Row 21 supplies ToEmail
    ''' from Note and EmailType from NumDoc, so "Outlook" is what gets inserted when row 21 does not
    ''' exist yet.
    ''' </summary>
    Public Users_ACC_T_FromEmail As String = ""
    Public Users_ACC_T_FromPassword As String = ""
    Public Users_ACC_T_ToEmail As String = ""
    Public Users_ACC_T_EmailType As String = "Outlook"
    ''' <summary>
    ''' Pole and ComPort come from the Num and NumDoc columns of ACC_T row 22. MaxChar (default 20)
    ''' and Currency (default "$") come from the Num and NumDoc columns of row 23.
    ''' </summary>
    Public Users_ACC_T_Pole As Integer = 0
    Public Users_ACC_T_ComPort As String = ""
    Public Users_ACC_T_MaxChar As Integer = 20

    ''' <summary>
    ''' Each display text is the Note column of an ACC_T row: WelcomeText from row 22, AmountDueText
    ''' from 23, TotalText from 24, ChangeText from 25. These literals are inserted as the stored
    ''' values when the rows are missing.
    ''' </summary>
    Public Users_ACC_T_Currency As String = "$"
    Public Users_ACC_T_WelcomeText As String = "Powered By Example Soft"
    Public Users_ACC_T_AmountDueText As String = "Amount Due"
    Public Users_ACC_T_TotalText As String = "Total"
    Public Users_ACC_T_ChangeText As String = "Change"

    Public DataName As String = ""
    Public NameData As String = ""

    ''' <summary>
    ''' Each backend has a connection, a command created from it at module initialization, and a
    ''' reader slot. CreateCommand binds the command to that exact connection object. Changing
    ''' ConnectionString on the same object keeps the binding, but code that swaps in a new
    ''' connection object must reassign the command's Connection.
    ''' </summary>
    Public GSQLConnection As New SqlConnection
    Public GSQLCmd As SqlCommand = GSQLConnection.CreateCommand
    Public GDR As SqlDataReader = Nothing

    Public MySQLConnection As New MySql.Data.MySqlClient.MySqlConnection
    Public MySQLCmd As MySql.Data.MySqlClient.MySqlCommand = MySQLConnection.CreateCommand
    Public MyDR As MySql.Data.MySqlClient.MySqlDataReader = Nothing

    Public AccessConnection As New OleDbConnection
    Public AccessCmd As OleDbCommand = AccessConnection.CreateCommand
    Public AccessDR As OleDbDataReader = Nothing

    ''' <summary>
    ''' The Old* set mirrors the main set, so OldGeneralConnection can keep a second database open
    ''' next to the one GeneralConnection opened.
    ''' </summary>
    Public OldGSQLConnection As New SqlConnection
    Public OldGSQLCmd As SqlCommand = OldGSQLConnection.CreateCommand
    Public OldGDR As SqlDataReader = Nothing

    Public OldMySQLConnection As New MySql.Data.MySqlClient.MySqlConnection
    Public OldMySQLCmd As MySql.Data.MySqlClient.MySqlCommand = OldMySQLConnection.CreateCommand
    Public OldMyDR As MySql.Data.MySqlClient.MySqlDataReader = Nothing

    Public OldAccessConnection As New OleDbConnection
    Public OldAccessCmd As OleDbCommand = OldAccessConnection.CreateCommand
    Public OldAccessDR As OleDbDataReader = Nothing

    ''' <summary>
    ''' A third set with the same layout; it is the only set that includes a SQLite member.
    ''' </summary>
    Public tGSQLConnection As New SqlConnection
    Public tGSQLCmd As SqlCommand = tGSQLConnection.CreateCommand
    Public tGDR As SqlDataReader = Nothing

    Public tMySQLConnection As New MySql.Data.MySqlClient.MySqlConnection
    Public tMySQLCmd As MySql.Data.MySqlClient.MySqlCommand = tMySQLConnection.CreateCommand
    Public tMyDR As MySql.Data.MySqlClient.MySqlDataReader = Nothing

    Public tAccessConnection As New OleDbConnection
    Public tAccessCmd As OleDbCommand = tAccessConnection.CreateCommand
    Public tAccessDR As OleDbDataReader = Nothing

    Public tSQLiteConnection As New SQLite.SQLiteConnection
    Public tSQLiteCmd As SQLite.SQLiteCommand = tSQLiteConnection.CreateCommand
    Public tSQLiteDR As SQLite.SQLiteDataReader = Nothing

    Public xLang As Byte = 0
    Public SSP(13) As String
    ''' <summary>
    ''' Eleven strings, indexes 0 to 10.
    ''' </summary>
    Public GSearch As New List(Of String)(New String(10) {})

    ''' <summary>
    ''' Declares 26 flags, indexes 0 to 25; the list below names indexes 0 to 24.
    ''' </summary>
    Public Checks(25) As Boolean
    '-----------------------------
    '0 = Net
    '1 = Version
    '2 = NoAcc
    '3 = CheckDoc0
    '4 = CheckDoc1
    '5 = CheckDoc2
    '6 = CheckDoc3
    '7 = CheckDoc4
    '8 = CheckDoc5
    '9 = CheckDoc6
    '10 = CheckDoc8
    '11 = CheckDoc9
    '12 = CheckDoc11
    '13 = CheckDoc13
    '14 = CheckDoc14
    '15 = CheckDoc15
    '16 = CheckDoc17
    '17 = CheckDoc19
    '18 = CheckDoc21
    '19 = CheckDoc25
    '20 = CheckDoc27
    '21 = CheckDoc30
    '22 = CheckDoc31
    '23 = PassWordStart
    '24 = PassWordAdmin

    Public MSolM As Double
    Public tSolM As Double
    Public F_Date As Date
    Public T_Date As Date

    ''' <summary>
    ''' Is_Save and New_Edit each hold 31 flags, indexes 0 to 30.
    ''' </summary>
    Public Is_Save As New List(Of Boolean)(New Boolean(30) {})
    Public New_Edit As New List(Of Boolean)(New Boolean(30) {})
    'Validation
    Public LMessage As New List(Of String)(New String(50) {})
    Public LPass_Users_F As String
    Public LPass As Boolean

    'print Screen
    Public TempDG As New DataGridView

    ''' <summary>
    ''' Result flag of the connect routines. GetConnection sets it from opening DataBase.Mdb.
    ''' GeneralConnection and OldGeneralConnection then set it to True once a connection opens, and
    ''' to False on an error or a missing Constants row. For a DatabaseType their branches do not
    ''' cover, such as SQLite, GeneralConnection leaves the value GetConnection set.
    ''' </summary>
    Public PassGo As Boolean

    ''' <summary>
    ''' Get_Flash_Serial sets this to "X:" for the last removable drive it enumerates, or to "" when
    ''' there is none.
    ''' </summary>
    Public Flash_Driver As String = ""

    ''' <summary>
    ''' Starts at 1 (Access) until GetConnection reads the SType column; the routines compare it
    ''' against DatabaseTypes members.
    ''' </summary>
    Public DatabaseType As Byte = 1
    Public tDatabaseType As Byte = 1
    ''' <summary>
    ''' The values of DatabaseType and tDatabaseType: 0 SQL Server, 1 Access, 2 MySQL, 3 SQLite.
    ''' </summary>
    Public Enum DatabaseTypes As Byte
        SQLServer = 0
        Access = 1
        MySql = 2
        SQLite = 3
    End Enum
    ''' <summary>
    ''' These three flags choose the branch in Read_SrvrConnectionString. GetConnection sets at most
    ''' one of the two server flags, and sets neither when LocalComputer is True.
    ''' </summary>
    Public LocalComputer As Boolean = False
    Public ServerByIPAddress As Boolean = False
    Public ServerByName As Boolean = False
    ''' <summary>
    ''' Built as a prefix that ends in ";", so callers can append "Initial Catalog=name;" or
    ''' "Database=name;" directly.
    ''' </summary>
    Public SrvrConnectionString As String = ""
    Public ServerUserName As String = ""
    Public ServerUserPassword As String = ""
    Public ServerIPAddress As String
    Public ServerName As String

    Public AAA61 As Boolean
    ''' <summary>
    ''' Month-first date format patterns.
    ''' </summary>
    Public S_Date As String = "MM/dd/yyyy"
    Public R_Date As String = "MM/dd/yyyy"
    '-----------------------------------------------
    Public STitle As String = "AL MOTAWAR.NET FOR RESTAURANT"

    Public T_NumRec As Integer
    Public tNumInv As Integer
    Public NumP As Integer

    ''' <summary>
    ''' GetConnection uses Cn and Cmd to read DataBase.Mdb. Open_DatabaseAccess replaces Cn with a
    ''' new object on each call, which is why Cmd.Connection is assigned after opening.
    ''' </summary>
    Public WithEvents Cn As New OleDbConnection
    Public WithEvents Cmd As New OleDbCommand
    Public DR As OleDbDataReader
    Public FoFo As Integer

    Public t_NumInv As Integer

    Public US, gStr, tCode, tName, tGroup, tNoInv, tTPay, TTi As String
    Public gStr1, SFilter, tCodeR, tMoney, SQty1, SQty2, TTi1, SPrice1, SPrice2, tColor, tMensure As String
    'Definition Tables 26-9-2010
    '=============================================================
    'Table = A , Field = Num1 , Mean = Defference 1
    Public Stock_A_FNum1, Stock_A_FNum2, Stock_A_NumIn1, Stock_A_NumIn2, Stock_A_NumOut1, Stock_A_NumOut2, Stock_A_NumNow1, Stock_A_NumNow2, Stock_A_UFNum1, Stock_A_UFNum2, Stock_A_UNumIn1, Stock_A_UNumIn2, Stock_A_UNumOut1, Stock_A_UNumOut2, Stock_A_UNumNow1, Stock_A_UNumNow2, Stock_A_Rased1, Stock_A_Rased2 As Double
    'Table = B , Field = Num2 , Mean = Defference 2
    Public Stock_B_FNum1, Stock_B_FNum2, Stock_B_NumIn1, Stock_B_NumIn2, Stock_B_NumOut1, Stock_B_NumOut2, Stock_B_NumNow1, Stock_B_NumNow2, Stock_B_UFNum1, Stock_B_UFNum2, Stock_B_UNumIn1, Stock_B_UNumIn2, Stock_B_UNumOut1, Stock_B_UNumOut2, Stock_B_UNumNow1, Stock_B_UNumNow2, Stock_B_Rased1, Stock_B_Rased2, Stock_A_SolRet, Stock_B_SolRet As Double

    Public PurF12, PurF22, Pur06, Pur16, LSale1, OSale1, WSale1, ASale1, LSale2, OSale2, WSale2, ASale2, Pur01, Pur02, Pur03, Pur04, Pur05, Pur11, Pur12, Pur13, Pur14, Pur15 As Double

    'CardGroup
    Public CardG_GNum As Double = 0
    Public CardG_Maden As Double = 0
    Public CardG_Daen As Double = 0
    Public CardG_Code As String = "", CardG_Name As String = "", CardG_Type As String = ""
    Public CardG_Mensure As String = "", CardG_Color As String = "", CardG_Note As String = "", CardG_Money As String = "", CardG_RMoney As String = "", CardG_Stock As String = "", CardG_Stock1 As String = ""
    Public CardG_Group As String = ""
    Public CardG_SolM As Double = 0
    Public CardG_SP As Boolean = False
    Public CardG_Qty As Double = 0, CardG_UPrice As Double = 0
    Public CardG_Total As Double = 0
    Public CardG_NumNow As Double = 0
    Public CardG_Date1 As Date = Now.Date
    Public CardG_Date2 As Date = Now.Date
    'Report Data
    Public ReportCon As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
    ''' <summary>
    ''' ReportCon and TempCon point at Jet 4.0 files Report\Report.mdb and Temp\Temp.mdb under the
    ''' startup folder. They are built when the module initializes, and nothing in this module opens
    ''' them.
    ''' </summary>
    Public OleCmd As OleDbCommand = ReportCon.CreateCommand
    Public DataReportAdapter As OleDbDataAdapter
    Public DataReportSet = New DataSet()

    Public TempCon As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
    Public TempOleCmd As OleDbCommand = TempCon.CreateCommand
    Public DataTempAdapter As OleDbDataAdapter
    Public DataTempSet = New DataSet()

    Public dbTemp As New ADODB.Connection

    ''' <summary>
    ''' Arabic number words in ascending order, where index 0 is the first value of each group:
    ''' aWords1 covers 1 to 10, aWords2 11 to 19, aWords3 the tens 10 to 90, aWords4 the hundreds,
    ''' aWords5 1,000 to 10,000, and aWords6 one to ten million.
    ''' </summary>
    Public aWords1() As String = {"واحد", "إثنان", "ثلاثة", "أربعة", _
                                   "خمسة", "ستة", "سبعة", "ثمانية", "تسعة", _
                                    "عشرة"}
    Public aWords2() As String = {"إحدى عشر", "إثنا عشر", "ثلاثة عشر", "أربعة عشر", _
                                   "خمسة عشر", "ستة عشر", "سبعة عشر", _
                                    "ثمانية عشر", "تسعة عشر"}
    Public aWords3() As String = {"عشرة", "عشرون", "ثلاثون", "أربعون", "خمسون", _
                                    "ستون", "سبعون", "ثمانون", "تسعون"}
    Public aWords4() As String = {"مئة", "مئتان", "ثلاثمائة", "أربعمائة", "خمسمائة", _
                                   "ستمائة", "سبعمائة", "ثمانمائة", "تسعمائة"}
    Public aWords5() As String = {"ألف", "ألفان", "ثلاثة آلاف", "أربعة آلاف", _
                                   "خمسة آلاف", "ستة آلاف", "سبعة آلاف", _
                                   "ثمانية آلاف", "تسعة آلاف", "عشرة آلاف"}
    Public aWords6() As String = {"مليون", "مليونين", "ثلاثة ملايين", "أربعة ملايين", "خمسة ملايين", "ستة ملايين", "سبعة ملايين", "ثمانية ملايين", "تسعة ملايين", "عشرة ملايين"}
    ''' <summary>
    ''' English words in the same index order as the matching aWords arrays; eWords6 holds nine
    ''' entries, one to nine million.
    ''' </summary>
    Public eWords1() As String = {"One", "Two", "Three", "Four", _
                                   "Five", "Six", "Seven", "Eight", "Nine", _
                                    "Ten"}
    Public eWords2() As String = {"Eleven", "Twelve", "Thirteen", "Fourteen", _
                                   "Fifteen", "Sixteen", "Seventeen", _
                                    "Eighteen", "Nineteen"}
    Public eWords3() As String = {"Ten", "Twenty", "Thirty", "Fourty", "Fifty", _
                                    "Sixty", "Seventy", "Eighty", "Ninety"}
    Public eWords4() As String = {"One hundred", "Two hundred", "Three hundred", "Four hundred", "Five hundred", _
                                   "Six hundred", "Seven hundred", "Eight hundred", "Nine hundred"}
    Public eWords5() As String = {"One thousand", "Two thousand", "Three thousand", "Four thousand", _
                                   "Five thousand", "Six thousand", "Seven thousand", _
                                   "Eight thousand", "Nine thousand", "Ten thousand"}
    Public eWords6() As String = {"One million", "Two million", "Three million", "Four million", "Five million", "Six million", "Seven million", "Eight million", "Nine million"}
    ''' <summary>
    ''' Serial strings that Get_Flash_Serial accepts. A drive serial passes only when it equals one
    ''' entry exactly.
    ''' </summary>
    Public Flash() As String = {"90005A1986273892", _
                                "AA00000000000412", _
                                "90005A1BAFCE6C63", _
                                "90005A1A9F584674", _
                                "90005A1B9F273831", _
                                "90005A1995273823", _
                                "90005A1A92279877", _
                                "90005A18B5273870", _
                                "90005A19B4CE6C09", _
                                "90005A1AAA273826", _
                                "90005A1A8F273851", _
                                "19G7ACEVNKUHAYS7", _
                                "1250000000000648", _
                                "16012609000146", _
                                "16012609004012", _
                                "16012606000544", _
                                "16012606000203", _
                                "27FF3A94", _
                                "16012609001182", _
                                "16012609001184", _
                                "C412F52D6C79C190A00256EB", _
                                "C412F52D6C82C190A002554E", _
                                "C412F52D6C96C190A00253B5", _
                                "C412F52D6C96C190A0025470", _
                                "4C530001220117116011", _
                                "4C531001430117109435", _
                                "4C531001440117116010", _
                                "4C530001180117116012", _
                                "4C530001190117109162", _
                                "4C530001230117109162", _
                                "07084B5833944506", _
                                "1F79CFE8", _
                                "35A138A5", _
                                "2D748E28", _
                                "1B540DEC", _
                                "0022CFF6BDF8C2B1E74438B8", _
                                "0022CFF6B88BC2B1E8FB55B3", _
                                "0022CFF6BD8EC2B1E910D2C6", _
                                "0022CFF653EDC2B1E6D30E96", _
                                "0022CFF653EDC2B1E6D30E80", _
                                "0022CFF6B8BBC2B1E055A182", _
                                "0022CFF6BD8EC2B1E910D2CB", _
                                "0022CFF6B88BC2B1E8FB55B9", _
                                "0022CFF6BDF8C2B1E74438BA", _
                                "0022CFF6BDFCC2B1E3B62EE8", _
                                "287028C9", _
                                "1D3C155E", _
                                "12439902"}

#Region "Connectiond"
    ''' <summary>
    ''' Only the SQL Server and MySQL branches assign the prefix, so for Access or SQLite the
    ''' previous value is kept. On the local computer, SQL Server is reached through the machine's
    ''' default instance with Windows authentication, and MySQL through localhost port 3306. For a
    ''' remote server, the IP address flag is checked before the server name flag.
    ''' </summary>
    Sub Read_SrvrConnectionString()

        If LocalComputer = True Then

            If DatabaseType = DatabaseTypes.SQLServer Then
                SrvrConnectionString = "Data Source=" & My.Computer.Name & ";" & "Integrated Security=SSPI;"
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                SrvrConnectionString = "Server=localhost;Port=3306;" & "User Id=" & ServerUserName & ";Pwd=" & ServerUserPassword & ";"
            End If

        Else

            If ServerByIPAddress = True Then

                If DatabaseType = DatabaseTypes.SQLServer Then

                    ' Network Library=DBMSSOCN makes SqlClient connect over TCP/IP, and the
                    ' sign-in uses the stored SQL login rather than Windows authentication.
                    SrvrConnectionString = "Data Source=" & ServerIPAddress & ";Network Library=DBMSSOCN;" & "User Id=" & ServerUserName & ";Password=" & ServerUserPassword & ";"
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    SrvrConnectionString = "Server=" & ServerIPAddress & ";" & "Port=3306;User Id=" & ServerUserName & ";Pwd=" & ServerUserPassword & ";"
                End If
            ElseIf ServerByName = True Then

                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' By name, the string targets the SQLExpress named instance on that host and
                    ' carries both Integrated Security=SSPI and the stored user id and password.
                    SrvrConnectionString = "Data Source=" & ServerName & "\SQLExpress;" & "Integrated Security=SSPI;" & "User Id=" & ServerUserName & ";Password=" & ServerUserPassword & ";"
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    SrvrConnectionString = "Server=" & ServerName & ";" & "Port=3306;User Id=" & ServerUserName & ";Pwd=" & ServerUserPassword & ";"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the first row of ConnectionToServer in DataBase.Mdb under the startup folder into the
    ''' server fields, then rebuilds SrvrConnectionString. On any error it shows the message and
    ''' returns. In that case the fields may be partly updated, and SrvrConnectionString keeps its
    ''' previous value.
    ''' </summary>
    Public Sub GetConnection()
        Try
            ' Open_DatabaseAccess takes Cn by reference and replaces it, so Cmd must be pointed at
            ' Cn after this call, as the next lines do.
            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.CommandText = "SELECT * FROM ConnectionToServer"
            Cmd.Connection = Cn
            DR = Cmd.ExecuteReader
            ' Clearing the server fields before reading keeps a name or address from an earlier
            ' call from surviving when the stored row switches modes.
            ServerByIPAddress = False
            ServerIPAddress = ""
            ServerByName = False
            ServerName = ""

            ' Only the first row counts. If the table is empty, Read returns False, and the
            ' following column read throws into the Catch below.
            DR.Read()
            DatabaseType = DR("SType")

            If DR("OnLocalComputer") = True Then
                LocalComputer = True

            Else
                LocalComputer = False
            End If

            If LocalComputer = False Then
                ' A non-empty ServerIPAddress takes precedence; ServerName is used only when the
                ' address is blank.
                If DR("ServerIPAddress") <> "" Then
                    ServerByName = False
                    ServerByIPAddress = True
                    ServerIPAddress = DR("ServerIPAddress")
                Else
                    ServerByIPAddress = False
                    ServerByName = True
                    ServerName = DR("ServerName")

                End If
            End If

            ServerUserName = DR("UserName")
            ServerUserPassword = DR("UserPassword")
            DR.Close()
            ' Runs last because it depends on the flags, address, name and credentials set above.
            Read_SrvrConnectionString()

        Catch ex As Exception
            MsgBox(ex.Message, , STitle)
            Exit Sub

        Finally
            ' Runs on success and on failure. Open_DatabaseAccess leaves Cn as Nothing when
            ' opening fails, hence the check.
            If Cn IsNot Nothing Then Cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' GStr is a database name for SQL Server and MySQL but a full file path for Access. Each call
    ''' re-reads the settings through GetConnection, closes all three main connections and opens the
    ''' one for DatabaseType. With Oky, it also requires a Constants row whose UserName equals
    ''' STitle, showing LMessage(28) and clearing PassGo when none exists.
    ''' </summary>
    Public Sub GeneralConnection(ByVal GStr As String, Optional ByVal Oky As Boolean = False)
        GetConnection()
        Try
            ' Closing all three means that switching DatabaseType or database between calls leaves
            ' no other main connection open; in ADO.NET, Close on an already closed connection
            ' does nothing.
            GSQLConnection.Close()
            AccessConnection.Close()
            MySQLConnection.Close()

            If DatabaseType = DatabaseTypes.SQLServer Then

                ' For example, the prefix "Data Source=PC1;Integrated Security=SSPI;" plus GStr
                ' "Rest" gives "Data Source=PC1;Integrated Security=SSPI;Initial Catalog=Rest;".
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & GStr & ";"
                GSQLConnection.Open()
                GDR = Nothing

                PassGo = True
                GSQLCmd.CommandType = CommandType.Text

                If Oky = True Then
                    GSQLCmd.CommandText = "SELECT * FROM [Constants] Where [UserName] = '" & STitle & "'"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    ' HasRows reports whether the query matched any row, whatever Read returned,
                    ' so the check works even though Read's result is ignored.
                    If GDR.HasRows = False Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If
                    GDR.Close()
                End If

            ElseIf DatabaseType = DatabaseTypes.Access Then

                ' A new connection object is created on every call, so AccessCmd.Connection must
                ' be pointed at it; otherwise the command would stay on the previous object.
                AccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & GStr & ";")
                AccessConnection.Open()
                AccessDR = Nothing

                PassGo = True
                AccessCmd.CommandType = CommandType.Text
                AccessCmd.Connection = AccessConnection

                If Oky = True Then
                    AccessCmd.CommandText = "SELECT * FROM [Constants] Where [UserName] = '" & STitle & "'"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    If AccessDR.HasRows = False Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If
                    AccessDR.Close()
                End If

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                ' MySQL takes the database through Database= rather than Initial Catalog=.
                MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & GStr & ";"
                MySQLConnection.Open()
                MyDR = Nothing

                PassGo = True
                MySQLCmd.CommandType = CommandType.Text

                If Oky = True Then
                    MySQLCmd.CommandText = "SELECT * FROM Constants Where UserName = " & "'" & STitle & "'"
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    If MyDR.HasRows = False Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If
                    MyDR.Close()
                End If

            End If

        Catch ex As Exception
            ' Failures are always recorded in PassGo, but a message appears only when Oky is True,
            ' so silent callers must check PassGo.
            If Oky = True Then
                MsgBox(ex.Message, , STitle)
            End If
            PassGo = False
        End Try
    End Sub

    ''' <summary>
    ''' Works like GeneralConnection but on the Old* fields, and it does not call GetConnection.
    ''' SrvrConnectionString and DatabaseType must therefore already be set by an earlier call. Only
    ''' the Old* objects are touched, so both databases can stay open together; PassGo, however, is
    ''' shared and is overwritten here.
    ''' </summary>
    Public Sub OldGeneralConnection(ByVal GStr As String, ByVal Oky As Boolean)
        Try
            OldGSQLConnection.Close()
            OldAccessConnection.Close()
            OldMySQLConnection.Close()

            If DatabaseType = DatabaseTypes.SQLServer Then

                OldGSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & GStr & ";"
                OldGSQLConnection.Open()
                OldGDR = Nothing

                PassGo = True
                OldGSQLCmd.CommandType = CommandType.Text

                If Oky = True Then
                    OldGSQLCmd.CommandText = "SELECT * FROM [Constants] Where [UserName] = '" & STitle & "'"
                    OldGDR = OldGSQLCmd.ExecuteReader
                    OldGDR.Read()
                    If OldGDR.HasRows = False Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If
                    OldGDR.Close()
                End If

            ElseIf DatabaseType = DatabaseTypes.Access Then

                OldAccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & GStr & ";")
                OldAccessConnection.Open()
                OldAccessDR = Nothing

                PassGo = True
                OldAccessCmd.CommandType = CommandType.Text
                OldAccessCmd.Connection = OldAccessConnection

                If Oky = True Then
                    OldAccessCmd.CommandText = "SELECT * FROM [Constants] Where [UserName] = '" & STitle & "'"
                    OldAccessDR = OldAccessCmd.ExecuteReader
                    OldAccessDR.Read()
                    If OldAccessDR.HasRows = False Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If
                    OldAccessDR.Close()
                End If

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                OldMySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & GStr & ";"
                OldMySQLConnection.Open()
                OldMyDR = Nothing

                PassGo = True
                OldMySQLCmd.CommandType = CommandType.Text

                If Oky = True Then
                    OldMySQLCmd.CommandText = "SELECT * FROM Constants Where UserName = " & "'" & STitle & "'"
                    OldMyDR = OldMySQLCmd.ExecuteReader
                    OldMyDR.Read()
                    If OldMyDR.HasRows = False Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If
                    OldMyDR.Close()
                End If

            End If

        Catch ex As Exception
            If Oky = True Then
                MsgBox(ex.Message, , STitle)
            End If
            PassGo = False
        End Try
    End Sub

#End Region

#Region "Create and Attach Database"
    ''' <summary>
    ''' On SQL Server this connects to master and creates the database with data file Folder &amp;
    ''' SFile &amp; ".MDF" and log file Folder &amp; SFile &amp; "_Log.ldf". Folder is joined
    ''' without a separator, so it must end with one: "D:\Data\" and "Rest" give D:\Data\Rest.MDF
    ''' and D:\Data\Rest_Log.ldf. MySQL ignores Folder. Other database types return the default
    ''' False without doing anything.
    ''' </summary>
    Public Function CreateDatabase(ByVal SFile As String, ByVal Folder As String) As Boolean

        Dim sSQL As String = ""
        GetConnection()
        If DatabaseType = DatabaseTypes.SQLServer Then
            Dim sqlCmd As SqlCommand
            Dim sqlConn As New SqlConnection(SrvrConnectionString & "Initial Catalog=Master;")
            ' Doubling "]" keeps the name valid inside the bracketed identifier: "a]b" becomes
            ' [a]]b]. Doubling "'" keeps the path inside its quoted literal.
            sSQL = "CREATE DATABASE [" & Replace(SFile, "]", "]]") & _
                "] ON PRIMARY (NAME = [" & Replace(SFile, "]", "]]") & _
                "], FILENAME = '" & Replace(Folder & SFile, "'", "''") & ".MDF') LOG ON (NAME = [" & Replace(SFile, "]", "]]") & _
                "_Log], FILENAME = '" & Replace(Folder & SFile, "'", "''") & "_Log.ldf') "
            sqlCmd = New SqlCommand(sSQL, sqlConn)
            Try
                sqlConn.Open()
                sqlCmd.ExecuteNonQuery()
                ' True is returned only when the statement ran and the connection was still open
                ' afterwards; an exception returns False after showing the full exception text.
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                    CreateDatabase = True
                End If

            Catch Ex As Exception

                sqlConn.Close()
                MessageBox.Show(Ex.ToString())
                CreateDatabase = False
            End Try

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            Dim MyCmd As MySql.Data.MySqlClient.MySqlCommand
            Dim MyConn As New MySql.Data.MySqlClient.MySqlConnection(SrvrConnectionString & "Database=mysql;")
            ' IF NOT EXISTS makes an existing database succeed rather than fail. The name sits in
            ' backquotes, with any backquote inside it doubled.
            sSQL = "CREATE DATABASE IF NOT EXISTS `" & Replace(SFile, "`", "``") & "`;"
            MyCmd = New MySql.Data.MySqlClient.MySqlCommand(sSQL, MyConn)

            Try
                MyConn.Open()
                MyCmd.ExecuteNonQuery()
                If MyConn.State = ConnectionState.Open Then
                    MyConn.Close()
                    CreateDatabase = True
                End If

            Catch Ex As Exception
                MyConn.Close()
                MessageBox.Show(Ex.ToString())
                CreateDatabase = False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Always targets SQL Server, whatever DatabaseType holds. FOR ATTACH registers existing files
    ''' instead of creating new ones. The file paths follow the same pattern as CreateDatabase, so
    ''' files it produced under the same Folder and SFile can be attached again.
    ''' </summary>
    Public Function AttachDatabase(ByVal SFile As String, ByVal Folder As String) As Boolean
        Dim sSQL As String = ""
        GetConnection()

        Dim sqlCmd As SqlCommand
        Dim sqlConn As New SqlConnection(SrvrConnectionString & "Initial Catalog=Master;")
        sSQL = "CREATE DATABASE [" & Replace(SFile, "]", "]]") & _
            "] ON PRIMARY (NAME = [" & Replace(SFile, "]", "]]") & _
            "], FILENAME = '" & Replace(Folder & SFile, "'", "''") & ".MDF') LOG ON (NAME = [" & Replace(SFile, "]", "]]") & _
            "_Log], FILENAME = '" & Replace(Folder & SFile, "'", "''") & "_Log.ldf') FOR ATTACH "
        sqlCmd = New SqlCommand(sSQL, sqlConn)
        Try
            sqlConn.Open()
            sqlCmd.ExecuteNonQuery()
            If sqlConn.State = ConnectionState.Open Then
                sqlConn.Close()
                AttachDatabase = True
            End If

        Catch Ex As Exception
            sqlConn.Close()
            MessageBox.Show(Ex.ToString())
            AttachDatabase = False
        End Try

    End Function

#End Region

#Region "Database Access"
    ''' <summary>
    ''' Closes whatever connection the caller passed, replaces it with a new password-protected Jet
    ''' 4.0 connection to SFileName, and returns True once Open succeeds. Any error jumps to L0,
    ''' which returns False and leaves the caller's variable set to Nothing.
    ''' </summary>
    Function Open_DatabaseAccess(ByRef DataName As OleDbConnection, ByVal SFileName As String) As Boolean
        On Error GoTo L0
        CLose_DataBaseAccess(DataName)
        DataName = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & SFileName & ";")
        DataName.Open()
        If DataName Is Nothing AndAlso DataName.State = ConnectionState.Closed Then
        Else
            Return True
        End If
' Reached only through the error jump, because the success path returns first.
L0:     Open_DatabaseAccess = False
        CLose_DataBaseAccess(DataName)
    End Function

    ''' <summary>
    ''' On Error Resume Next lets this accept a connection that is already Nothing. The ByRef
    ''' parameter clears the caller's variable, so the caller must not keep using the old reference.
    ''' </summary>
    Sub CLose_DataBaseAccess(ByRef DataName As OleDbConnection)
        On Error Resume Next
        DataName.Close()
        DataName = Nothing
    End Sub

    ''' <summary>
    ''' State 1 is ADO's open state, so an open recordset is closed before reuse. STable may be a
    ''' table name or SQL text. A keyset cursor makes RecordCount report the real count. Any error
    ''' returns 0, so a 0 result can mean either an empty result or a failure.
    ''' </summary>
    Public Function Open_Rec(ByVal TData As ADODB.Connection, ByRef DataRc As ADODB.Recordset, ByVal STable As String) As Integer
        Try
            If DataRc.State = 1 Then DataRc.Close()
            DataRc.Open(STable, TData, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Open_Rec = DataRc.RecordCount
        Catch ex As Exception
            Open_Rec = 0
        End Try
    End Function

    ''' <summary>
    ''' Busy-waits until the Net column of the first Users row reads False, then sets Net to True
    ''' through Data_UpDate; Close_Net sets it back. The loop has no delay or limit, so it returns
    ''' only after it reads False.
    ''' </summary>
    Public Sub Open_Net()
        On Error Resume Next
        Dim AA1 As Boolean = True
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Users]"
            Do While AA1 = True
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                AA1 = CBool(GDR("Net"))
                GDR.Close()
            Loop
            ' SQL Server receives the string 'True', which it converts for a bit column; Access
            ' and MySQL receive the bare literal True.
            Data_UpDate("Users", "[Net] = 'True'", "")
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Users]"
            Do While AA1 = True
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                AA1 = CBool(AccessDR("Net"))
                AccessDR.Close()
            Loop
            Data_UpDate("Users", "[Net] = True", "")
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Users"
            Do While AA1 = True
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                AA1 = CBool(MyDR("Net"))
                MyDR.Close()
            Loop
            Data_UpDate("Users", "Net = True", "")
        End If
    End Sub

    ''' <summary>
    ''' Sets the Net flag back to False, the state that Open_Net waits for before it proceeds.
    ''' </summary>
    Public Sub Close_Net()
        If DatabaseType = DatabaseTypes.SQLServer Then
            Data_UpDate("Users", "[Net] = 'False'", "")
        ElseIf DatabaseType = DatabaseTypes.Access Then
            Data_UpDate("Users", "[Net] = False", "")
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Data_UpDate("Users", "[Net] = False", "")
        End If
    End Sub

    ''' <summary>
    ''' Looks up SMoney and then SMoney1 in ACC_Y, filling Users_RmzMoney and Users_SolM and then
    ''' their "1" counterparts. Apostrophes are doubled for every backend, and backslashes are also
    ''' doubled for MySQL, which treats a backslash as an escape in string literals. Under On Error
    ''' Resume Next, a missing row keeps the previous values, and the second lookup still runs.
    ''' </summary>
    Public Sub Get_Money(ByVal SMoney As String, ByVal SMoney1 As String)
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney, "'", "''") & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            Users_RmzMoney = GDR("RMoney")
            Users_SolM = GDR("SolM")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney, "'", "''") & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            Users_RmzMoney = AccessDR("RMoney")
            Users_SolM = AccessDR("SolM")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_Y Where Money = '" & Replace(Replace(SMoney, "\", "\\"), "'", "''") & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            Users_RmzMoney = MyDR("RMoney")
            Users_SolM = MyDR("SolM")
            MyDR.Close()
        End If
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney1, "'", "''") & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            Users_RmzMoney1 = GDR("RMoney")
            Users_SolM1 = GDR("SolM")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney1, "'", "''") & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            Users_RmzMoney1 = AccessDR("RMoney")
            Users_SolM1 = AccessDR("SolM")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_Y Where Money = '" & Replace(Replace(SMoney1, "\", "\\"), "'", "''") & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            Users_RmzMoney1 = MyDR("RMoney")
            Users_SolM1 = MyDR("SolM")
            MyDR.Close()
        End If
    End Sub

#End Region

#Region "Constants"
    ''' <summary>
    ''' Copies the Num, Amount, Note and NumDoc columns of the ACC_T row for Number into the ByRef
    ''' arguments. If the row is missing, it inserts one built from the arguments' current values,
    ''' with NumK set to 0, so the caller's initial values become the stored defaults. A literal
    ''' passed in supplies its value to the insert and discards what is read back.
    ''' </summary>
    Sub Read_ACC_T(ByVal Number As Integer, ByRef Num As Integer, ByRef Note As String, ByRef NumDoc As String, ByRef Amount As String)
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_T] Where [Number] = " & Number
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows = True Then
                Num = GDR("Num")
                ' Double variables passed to the String parameter Amount go through VB's copy-in,
                ' copy-out conversion, so Users_ACC_T_VAT gets back the numeric value of the text
                ' read. Amount is inserted unquoted, so it must be numeric text such as "12.5".
                Amount = GDR("Amount")
                Note = GDR("Note")
                NumDoc = GDR("NumDoc")
            Else
                ' The command variable is replaced by a new command on the same connection, so
                ' later users of GSQLCmd continue with this object. The reader is closed before
                ' ExecuteNonQuery because the connection will not run another command while a
                ' reader is open.
                GSQLCmd = New SqlCommand("Insert Into [ACC_T] ([Number], [Num], [NumK], [NumDoc], [Amount], [Note]) Values (" & _
                                        Number & ", " & Num & ", 0" & ", '" & _
                                        Replace(NumDoc, "'", "''") & "', " & _
                                        Amount & ", '" & _
                                        Replace(Note, "'", "''") & "')", GSQLConnection)
                GDR.Close()
                GSQLCmd.ExecuteNonQuery()
            End If
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_T] Where [Number] = " & Number
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = True Then
                Num = AccessDR("Num")
                Amount = AccessDR("Amount")
                Note = AccessDR("Note")
                NumDoc = AccessDR("NumDoc")
            Else
                AccessCmd = New OleDbCommand("Insert Into [ACC_T] ([Number], [Num], [NumK], [NumDoc], [Amount], [Note]) Values (" & _
                                        Number & ", " & Num & ", 0" & ", '" & _
                                        Replace(NumDoc, "'", "''") & "', " & _
                                        Amount & ", '" & _
                                        Replace(Note, "'", "''") & "')", AccessConnection)
                AccessDR.Close()
                AccessCmd.ExecuteNonQuery()
            End If
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_T Where Number = " & Number
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = True Then
                Num = MyDR("Num")
                Amount = MyDR("Amount")
                Note = MyDR("Note")
                NumDoc = MyDR("NumDoc")
            Else
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Insert Into ACC_T (Number, Num, NumK, NumDoc, Amount, Note) Values (" & _
                                        Number & ", " & Num & ", 0, '" & _
                                        Replace(Replace(NumDoc, "\", "\\"), "'", "''") & "', " & _
                                        Amount & ", '" & _
                                        Replace(Replace(Note, "\", "\\"), "'", "''") & "')", MySQLConnection)
                MyDR.Close()
                MySQLCmd.ExecuteNonQuery()
            End If
            MyDR.Close()
        End If

    End Sub

    ''' <summary>
    ''' Loads the Constants row for Users_Number and then the Others row with the same Number, then
    ''' currency data through Get_Money, then ACC_T rows 1 to 25. It needs the connection
    ''' GeneralConnection opened. Under On Error Resume Next, each failed read, such as a missing
    ''' column or a null value, skips only its own assignment, and that includes errors raised
    ''' inside Read_ACC_T.
    ''' </summary>
    Sub Read_Constants()
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Constants] Where [Number] = " & Users_Number
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()

            For i As Integer = 0 To 39
                ' Str puts a leading space before a non-negative number and Trim removes it, so i
                ' = 5 reads column "Check5".
                Users_Check(i) = CBool(GDR("Check" & Trim(Str(i))))
            Next

            Users_Stock = GDR("Stock")
            Users_Group = GDR("SGroup")
            Users_Kind = GDR("Kind")
            Users_Money = GDR("Money")
            Users_Money1 = GDR("SalePriceE")

            Users_SalePrice = GDR("SalePrice")
            Users_SalePriceE = To_English(GDR("SalePrice"))
            Users_PurPrice = GDR("PurPrice")
            Users_PurPriceE = To_English(GDR("PurPrice"))
            Users_WeekEnd = GDR("PurPriceE")

            Users_Code1 = GDR("Code1")
            Users_Name1 = GDR("Name1")
            Users_Code2 = GDR("Code2")
            Users_Name2 = GDR("Name2")
            Users_Code3 = GDR("Code3")
            Users_Name3 = GDR("Name3")
            Users_Code4 = GDR("Code4")
            Users_Name4 = GDR("Name4")
            Users_Code5 = GDR("Code5")
            Users_Name5 = GDR("Name5")
            Users_Code6 = GDR("Code6")
            Users_Name6 = GDR("Name6")
            Users_Code7 = GDR("Code7")
            Users_Name7 = GDR("Name7")
            Users_Code8 = GDR("Code8")
            Users_Name8 = GDR("Name8")
            Users_Code9 = GDR("Code9")
            Users_Name9 = GDR("Name9")
            Users_Code10 = GDR("Code10")
            Users_Name10 = GDR("Name10")
            Users_Code11 = GDR("Code11")
            Users_Name11 = GDR("Name11")
            Users_Code12 = GDR("Code12")
            Users_Name12 = GDR("Name12")
            Users_Code13 = GDR("Code13")
            Users_Name13 = GDR("Name13")
            Users_Code14 = GDR("Code14")
            Users_Name14 = GDR("Name14")

            Users_NumCode1 = GDR("NumCode1")
            Users_NumCode2 = GDR("NumCode2")
            Users_NumCode3 = GDR("NumCode3")
            Users_NumCode4 = GDR("NumCode4")
            Users_NumCode5 = GDR("NumCode5")
            Users_NumCode6 = GDR("NumCode6")
            Users_NumCode7 = GDR("NumCode7")
            Users_NumCode8 = GDR("NumCode8")
            Users_NumCode9 = GDR("NumCode9")
            Users_NumCode10 = GDR("NumCode10")
            Users_NumCode11 = GDR("NumCode11")
            Users_NumCode12 = GDR("NumCode12")
            Users_NumCode13 = GDR("NumCode13")
            Users_NumCode14 = GDR("NumCode14")

            Users_Title1 = GDR("Title1")
            Users_Title2 = GDR("Title2")
            Users_Title3 = GDR("Title3")

            Users_Digits = GDR("Digits")
            Users_DataBase = GDR("SDataBase")
            GDR.Close()

            GSQLCmd.CommandText = "SELECT * FROM [Others] Where [Number] = " & Users_Number

            GDR = GSQLCmd.ExecuteReader
            GDR.Read()

            Users_Text01 = GDR("Text01")
            Users_Text02 = GDR("Text02")
            Users_Text03 = GDR("Text03")
            Users_Text04 = GDR("Text04")
            Users_Text05 = GDR("Text05")
            Users_Text06 = GDR("Text06")
            Users_Text07 = GDR("Text07")
            Users_Text08 = GDR("Text08")
            Users_Text09 = GDR("Text09")
            Users_Text10 = GDR("Text10")
            Users_Text11 = GDR("Text11")
            Users_Text12 = GDR("Text12")
            Users_Text13 = GDR("Text13")
            Users_Text14 = GDR("Text14")
            Users_Text15 = GDR("Text15")
            Users_Text16 = GDR("Text16")
            Users_Text17 = GDR("Text17")
            Users_Text18 = GDR("Text18")
            Users_Text19 = GDR("Text19")
            Users_Text20 = GDR("Text20")
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd.CommandText = "SELECT * FROM [Constants] Where [Number] = " & Users_Number
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()

            For i As Integer = 0 To 39
                Users_Check(i) = CBool(AccessDR("Check" & Trim(Str(i))))
            Next

            Users_Stock = AccessDR("Stock")
            Users_Group = AccessDR("SGroup")
            Users_Kind = AccessDR("Kind")
            Users_Money = AccessDR("Money")
            Users_Money1 = AccessDR("SalePriceE")

            Users_SalePrice = AccessDR("SalePrice")
            Users_SalePriceE = To_English(AccessDR("SalePrice"))
            Users_PurPrice = AccessDR("PurPrice")
            Users_PurPriceE = To_English(AccessDR("PurPrice"))
            Users_WeekEnd = AccessDR("PurPriceE")

            Users_Code1 = AccessDR("Code1")
            Users_Name1 = AccessDR("Name1")
            Users_Code2 = AccessDR("Code2")
            Users_Name2 = AccessDR("Name2")
            Users_Code3 = AccessDR("Code3")
            Users_Name3 = AccessDR("Name3")
            Users_Code4 = AccessDR("Code4")
            Users_Name4 = AccessDR("Name4")
            Users_Code5 = AccessDR("Code5")
            Users_Name5 = AccessDR("Name5")
            Users_Code6 = AccessDR("Code6")
            Users_Name6 = AccessDR("Name6")
            Users_Code7 = AccessDR("Code7")
            Users_Name7 = AccessDR("Name7")
            Users_Code8 = AccessDR("Code8")
            Users_Name8 = AccessDR("Name8")
            Users_Code9 = AccessDR("Code9")
            Users_Name9 = AccessDR("Name9")
            Users_Code10 = AccessDR("Code10")
            Users_Name10 = AccessDR("Name10")
            Users_Code11 = AccessDR("Code11")
            Users_Name11 = AccessDR("Name11")
            Users_Code12 = AccessDR("Code12")
            Users_Name12 = AccessDR("Name12")
            Users_Code13 = AccessDR("Code13")
            Users_Name13 = AccessDR("Name13")
            Users_Code14 = AccessDR("Code14")
            Users_Name14 = AccessDR("Name14")

            Users_NumCode1 = AccessDR("NumCode1")
            Users_NumCode2 = AccessDR("NumCode2")
            Users_NumCode3 = AccessDR("NumCode3")
            Users_NumCode4 = AccessDR("NumCode4")
            Users_NumCode5 = AccessDR("NumCode5")
            Users_NumCode6 = AccessDR("NumCode6")
            Users_NumCode7 = AccessDR("NumCode7")
            Users_NumCode8 = AccessDR("NumCode8")
            Users_NumCode9 = AccessDR("NumCode9")
            Users_NumCode10 = AccessDR("NumCode10")
            Users_NumCode11 = AccessDR("NumCode11")
            Users_NumCode12 = AccessDR("NumCode12")
            Users_NumCode13 = AccessDR("NumCode13")
            Users_NumCode14 = AccessDR("NumCode14")

            Users_Title1 = AccessDR("Title1")
            Users_Title2 = AccessDR("Title2")
            Users_Title3 = AccessDR("Title3")

            Users_Digits = AccessDR("Digits")
            Users_DataBase = AccessDR("SDataBase")
            AccessDR.Close()

            AccessCmd.CommandText = "SELECT * FROM [Others] Where [Number] = " & Users_Number

            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()

            Users_Text01 = AccessDR("Text01")
            Users_Text02 = AccessDR("Text02")
            Users_Text03 = AccessDR("Text03")
            Users_Text04 = AccessDR("Text04")
            Users_Text05 = AccessDR("Text05")
            Users_Text06 = AccessDR("Text06")
            Users_Text07 = AccessDR("Text07")
            Users_Text08 = AccessDR("Text08")
            Users_Text09 = AccessDR("Text09")
            Users_Text10 = AccessDR("Text10")
            Users_Text11 = AccessDR("Text11")
            Users_Text12 = AccessDR("Text12")
            Users_Text13 = AccessDR("Text13")
            Users_Text14 = AccessDR("Text14")
            Users_Text15 = AccessDR("Text15")
            Users_Text16 = AccessDR("Text16")
            Users_Text17 = AccessDR("Text17")
            Users_Text18 = AccessDR("Text18")
            Users_Text19 = AccessDR("Text19")
            Users_Text20 = AccessDR("Text20")

            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Constants Where Number = " & Users_Number
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()

            For i As Integer = 0 To 39
                Users_Check(i) = CBool(MyDR("Check" & Trim(Str(i))))
            Next

            Users_Stock = MyDR("Stock")
            Users_Group = MyDR("SGroup")
            Users_Kind = MyDR("Kind")
            Users_Money = MyDR("Money")
            Users_Money1 = MyDR("SalePriceE")

            Users_SalePrice = MyDR("SalePrice")
            Users_SalePriceE = To_English(MyDR("SalePrice"))
            Users_PurPrice = MyDR("PurPrice")
            Users_PurPriceE = To_English(MyDR("PurPrice"))
            Users_WeekEnd = MyDR("PurPriceE")

            Users_Code1 = MyDR("Code1")
            Users_Name1 = MyDR("Name1")
            Users_Code2 = MyDR("Code2")
            Users_Name2 = MyDR("Name2")
            Users_Code3 = MyDR("Code3")
            Users_Name3 = MyDR("Name3")
            Users_Code4 = MyDR("Code4")
            Users_Name4 = MyDR("Name4")
            Users_Code5 = MyDR("Code5")
            Users_Name5 = MyDR("Name5")
            Users_Code6 = MyDR("Code6")
            Users_Name6 = MyDR("Name6")
            Users_Code7 = MyDR("Code7")
            Users_Name7 = MyDR("Name7")
            Users_Code8 = MyDR("Code8")
            Users_Name8 = MyDR("Name8")
            Users_Code9 = MyDR("Code9")
            Users_Name9 = MyDR("Name9")
            Users_Code10 = MyDR("Code10")
            Users_Name10 = MyDR("Name10")
            Users_Code11 = MyDR("Code11")
            Users_Name11 = MyDR("Name11")
            Users_Code12 = MyDR("Code12")
            Users_Name12 = MyDR("Name12")
            Users_Code13 = MyDR("Code13")
            Users_Name13 = MyDR("Name13")
            Users_Code14 = MyDR("Code14")
            Users_Name14 = MyDR("Name14")

            Users_NumCode1 = MyDR("NumCode1")
            Users_NumCode2 = MyDR("NumCode2")
            Users_NumCode3 = MyDR("NumCode3")
            Users_NumCode4 = MyDR("NumCode4")
            Users_NumCode5 = MyDR("NumCode5")
            Users_NumCode6 = MyDR("NumCode6")
            Users_NumCode7 = MyDR("NumCode7")
            Users_NumCode8 = MyDR("NumCode8")
            Users_NumCode9 = MyDR("NumCode9")
            Users_NumCode10 = MyDR("NumCode10")
            Users_NumCode11 = MyDR("NumCode11")
            Users_NumCode12 = MyDR("NumCode12")
            Users_NumCode13 = MyDR("NumCode13")
            Users_NumCode14 = MyDR("NumCode14")

            Users_Title1 = MyDR("Title1")
            Users_Title2 = MyDR("Title2")
            Users_Title3 = MyDR("Title3")

            Users_Digits = MyDR("Digits")
            Users_DataBase = MyDR("SDataBase")
            MyDR.Close()

            MySQLCmd.CommandText = "SELECT * FROM Others Where Number = " & Users_Number
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()

            Users_Text01 = MyDR("Text01")
            Users_Text02 = MyDR("Text02")
            Users_Text03 = MyDR("Text03")
            Users_Text04 = MyDR("Text04")
            Users_Text05 = MyDR("Text05")
            Users_Text06 = MyDR("Text06")
            Users_Text07 = MyDR("Text07")
            Users_Text08 = MyDR("Text08")
            Users_Text09 = MyDR("Text09")
            Users_Text10 = MyDR("Text10")
            Users_Text11 = MyDR("Text11")
            Users_Text12 = MyDR("Text12")
            Users_Text13 = MyDR("Text13")
            Users_Text14 = MyDR("Text14")
            Users_Text15 = MyDR("Text15")
            Users_Text16 = MyDR("Text16")
            Users_Text17 = MyDR("Text17")
            Users_Text18 = MyDR("Text18")
            Users_Text19 = MyDR("Text19")
            Users_Text20 = MyDR("Text20")
            MyDR.Close()
        End If

        ' Placed after the Constants read so that it looks up the Money and SalePriceE values just
        ' loaded.
        Get_Money(Users_Money, Users_Money1)

        ' Argument order maps the row's columns: Num to the second argument, Note to the third,
        ' NumDoc to the fourth and Amount to the fifth; a literal in any slot means that column is
        ' not kept.
        Read_ACC_T(1, Users_ACC_T_Num1, Users_ACC_T_Note1, Users_ACC_T_NumDoc1, Users_ACC_T_Amount1)
        Read_ACC_T(2, Users_ACC_T_Num2, Users_ACC_T_Note2, Users_ACC_T_NumDoc2, 0)
        Read_ACC_T(3, Users_ACC_T_Num3, Users_ACC_T_Note3, Users_ACC_T_NumDoc3, 0)
        Read_ACC_T(4, 0, Users_ACC_T_Note4, Users_ACC_T_NumDoc4, 0)
        Read_ACC_T(5, Users_ACC_T_Num5, Users_ACC_T_Note5, "", Users_ACC_T_Amount5)
        Read_ACC_T(6, Users_ACC_T_Num6, Users_ACC_T_Note6, Users_ACC_T_NumDoc6, Users_ACC_T_Amount6)
        Read_ACC_T(7, 0, Users_ACC_T_Users_Header(0), "", 0)
        Read_ACC_T(8, 0, Users_ACC_T_Users_Header(1), "", 0)
        Read_ACC_T(9, Users_ACC_T_Year, Users_ACC_T_Users_Header(2), "", Users_ACC_T_VAT)
        Read_ACC_T(10, Users_ACC_T_InvDigit, Users_ACC_T_Users_Header(3), "", 0)
        Read_ACC_T(11, 0, Users_ACC_T_Users_Header(4), "", 0)

        Read_ACC_T(12, 0, Users_ACC_T_Users_Footer(0), "", 0)
        Read_ACC_T(13, 0, Users_ACC_T_Users_Footer(1), "", 0)
        Read_ACC_T(14, 0, Users_ACC_T_Users_Footer(2), "", 0)
        Read_ACC_T(15, 0, Users_ACC_T_Users_Footer(3), "", 0)
        Read_ACC_T(16, 0, Users_ACC_T_Users_Footer(4), "", 0)

        Read_ACC_T(17, Users_ACC_T_Num17, Users_ACC_T_Note17, Users_ACC_T_NumDoc17, 0)
        Read_ACC_T(18, Users_ACC_T_Num18, Users_ACC_T_Note18, Users_ACC_T_NumDoc18, 0)

        Read_ACC_T(19, 0, Users_Name15, Users_Code15, 0)
        Read_ACC_T(20, 0, Users_ACC_T_FromPassword, Users_ACC_T_FromEmail, 0)
        Read_ACC_T(21, 0, Users_ACC_T_ToEmail, Users_ACC_T_EmailType, 0)

        ' Must follow the read of row 10, which sets Users_ACC_T_InvDigit; a value of 3 gives
        ' "000".
        tUsers_ACC_T_InvDigit = ""
        For I As Integer = 1 To Users_ACC_T_InvDigit
            tUsers_ACC_T_InvDigit = tUsers_ACC_T_InvDigit & "0"
        Next

        ' Row 22 keeps Num, Note and NumDoc; row 23 reuses Note and NumDoc for text fields, with
        ' Num as a count.
        Read_ACC_T(22, Users_ACC_T_Pole, Users_ACC_T_WelcomeText, Users_ACC_T_ComPort, 0)

        Read_ACC_T(23, Users_ACC_T_MaxChar, Users_ACC_T_AmountDueText, Users_ACC_T_Currency, 0)

        ' Rows 24 and 25 store only a Note, which holds the text shown for the total and for the
        ' change.
        Read_ACC_T(24, 0, Users_ACC_T_TotalText, "", 0)
        Read_ACC_T(25, 0, Users_ACC_T_ChangeText, "", 0)

    End Sub

#End Region

#Region "Grild View"
    ''' <summary>
    ''' Removes every "[" and "]" so that bracket-quoted SQL written for SQL Server or Access
    ''' becomes plain text for MySQL; brackets inside string literals are removed as well.
    ''' </summary>
    Public Function Replace_MySql(ByVal SString As String) As String
        SString = Replace(SString, "[", "")
        SString = Replace(SString, "]", "")
        Return SString
    End Function

    ''' <summary>
    ''' Needs a selected item. Every item is set to the opposite of that item's state, so if the
    ''' selected item is checked, all items become unchecked. The selection is restored afterwards,
    ''' and the same list object is returned.
    ''' </summary>
    Public Function Change_CheckedListBox(ByVal List1 As CheckedListBox) As CheckedListBox
        Dim LastIndex As Integer = List1.SelectedIndex
        Dim Bool As Boolean = List1.GetItemChecked(LastIndex)
        Dim i As Integer
        For i = 0 To List1.Items.Count - 1
            List1.SetItemChecked(i, Not (Bool))
        Next
        List1.SelectedIndex = LastIndex
        Change_CheckedListBox = List1
    End Function

#End Region

#Region "Enter To Program"

    '-----------from the FIRST version------------------------
    Public Function Get_Flash_Serial() As String
        'Identify the Drive where Flash Disk located
        Dim oFs As Object 'File system object
        Dim oDrives As Object 'Drives collection
        Dim EachFlash As Object 'Each element on the Drives collection
        Dim bAux As Boolean 'Boolean Value for
        Dim bAux1 As Boolean 'known if you find your Flash unit
        Dim sSerial As String = "" 'Serial Number
        Dim sFlash As String = ""

        bAux = False
        ' The FileSystemObject is created through late-bound COM, so drive members such as
        ' DriveType resolve at run time.
        oFs = CreateObject("Scripting.FileSystemObject")

        oDrives = oFs.Drives

        'Find flash Device
        Dim lDriver As String = ""
        Dim nDriver As String = ""
        Flash_Driver = ""
        For Each EachFlash In oDrives
            ' DriveType 1 is a removable drive and 3 a network share. When several removable
            ' drives exist, the last one enumerated wins.
            If EachFlash.DriveType = 1 Then
                lDriver = EachFlash.DriveLetter & ":\"
                Flash_Driver = EachFlash.DriveLetter & ":"
            ElseIf EachFlash.DriveType = 3 Then
                nDriver = EachFlash.ShareName
            End If
        Next

        ' For drive E, lDriver "E:\" plus ":" gives "E:\:", and GetSerialNumber keeps only "E:".
        ' With no removable drive, the argument is ":", which fails its letter-and-colon check and
        ' yields "".
        sSerial = GetSerialNumber(lDriver & ":")

        ' The serial is returned only when it equals an entry in Flash; otherwise the result is
        ' "".
        For Each sFlash In Flash
            If sFlash = sSerial Then
                bAux = True
                Exit For
            End If
            If bAux = True Then
                Exit For
            End If
        Next

        If bAux = True Then
            Return sSerial
        Else
            Return "" 'Finalize than the program
        End If

    End Function

    ''' <summary>
    ''' Walks WMI from the logical disk to its partitions and then to its physical drives, and
    ''' matches each drive by DeviceID among all Win32_DiskDrive instances to read its PnPDeviceID.
    ''' A device whose ID does not start with USBSTOR shows a message and yields "".
    ''' </summary>
    Private Function GetSerialNumber(ByVal DriveLetter As String) As String
        DriveLetter = Mid(DriveLetter, 1, 2)
        ' Rejects any input that is not a letter followed by a colon once cut to two characters.
        If Mid(DriveLetter, 2, 1) <> ":" Then Return ""
        Dim driveSerial As String = ""
        Dim driveModel As String
        Dim diskParameter As String()
        Dim disk1 As ManagementObject = New ManagementObject("Win32_LogicalDisk.DeviceID='" + DriveLetter.TrimEnd("\"c) + "'")
        For Each Partition As ManagementObject In disk1.GetRelated("Win32_DiskPartition")
            For Each Drive As ManagementObject In Partition.GetRelated("Win32_DiskDrive")
                Dim wmi_HD As ManagementObject
                Dim searcher As ManagementClass = New ManagementClass("Win32_DiskDrive")

                For Each wmi_HD In searcher.GetInstances()
                    If wmi_HD("DeviceID").ToString() = Drive("DeviceID").ToString() Then
                        driveModel = wmi_HD("PnPDeviceID").ToString()
                        If Not driveModel.StartsWith("USBSTOR") Then
                            MessageBox.Show(DriveLetter + " Doesn't Appear To Be USB Device", "Error")
                            Return ""
                        End If
                        ' The serial is the second-to-last segment after splitting on "\" and "&":
                        ' "USBSTOR\DISK&VEN_X&PROD_Y&REV_1\ABC123&0" yields "ABC123".
                        diskParameter = driveModel.Split("\&".ToCharArray())
                        driveSerial = diskParameter(diskParameter.Length - 2)
                    End If
                Next
            Next
        Next
        Return driveSerial
    End Function

    '-----------------------------------------------------------------------------------------------------
    Public Function Make_MacAddress(ByVal StrMACAddress As String) As String
        ' Keeps digits 1 to 9 and replaces every other character, including "0" and letters, with
        ' the first digit of its character code. For example, "A0B5" becomes "6465": A is 65, 0 is
        ' 48, B is 66, and 5 is kept. The output has the same length as the input.
        Dim i As Integer
        Dim CodeState1 As String = ""
        For i = 1 To Len(StrMACAddress)
            If Val(Mid$(StrMACAddress, i, 1)) <> 0 Then
                CodeState1 = CodeState1 & Mid$(StrMACAddress, i, 1)
            Else
                Dim A As Integer = Asc(Mid$(StrMACAddress, i, 1))
                CodeState1 = CodeState1 & Mid$(CStr(A), 1, 1)
            End If
        Next
        Return CodeState1
    End Function

    Public Function MacAddress() As String
        Dim CodeState As String = ""

        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object
        ' Reads SerialNumber from each Win32_BaseBoard instance, so the result comes from the
        ' board serial, not from a network adapter.
        objWMIService = GetObject("WinMgmts:")
        objItems = objWMIService.InstancesOf("Win32_BaseBoard")

        For Each objItem In objItems
            CodeState = CodeState & objItem.SerialNumber.ToString

            If objItems.Count > 1 Then
                CodeState = CodeState & ":"
            End If
        Next
        ' Any colons added between several boards are stripped here, so multiple serials run
        ' together before the mapping.
        Return Make_MacAddress(CodeState.Replace(":", ""))
    End Function

    Public Function Ascii_Str(ByVal SS As String) As String
        Dim i As Byte
        Dim S As String = ""
        Dim A As Long

        For i = 1 To Len(SS)
            ' VB applies ^ first, then \, then +, so A becomes Asc(c) + 1; the next line squares
            ' it and adds 2525. For "A": 66, then 4356 + 2525 = 6881, and the second digit "8" is
            ' kept. One digit is produced for each input character.
            A = Asc(Mid(SS, i, 1)) ^ 2 \ Asc(Mid(SS, i, 1)) + 1
            A = A ^ 2 + 2525
            S = S & Mid(CStr(A), 2, 1)
        Next i
        Ascii_Str = S
    End Function

    Public Function Get_Serial(ByVal Code_Str As String) As String
        Dim i As Integer
        Dim S1 As String = ""
        Dim S2 As String = ""
        Dim S3 As String = ""
        Dim A1 As Integer
        Dim A2 As Integer
        Dim A3 As Integer

        ' S1 holds one digit per character of Code_Str, from Ascii_Str, for the first pass.
        S1 = Ascii_Str(Code_Str)

        For i = 1 To Len(Code_Str)
            ' Val turns a non-digit character into 0. Each position adds the code digit to the
            ' matching S1 digit.
            A1 = Val(Mid(Code_Str, i, 1))
            A2 = Val(Mid(S1, i, 1))
            A3 = A1 + A2

            ' A sum of 10 or more keeps the second character of its text, which is the units digit
            ' for 10 to 99: 14 gives "4".
            If A3 <= 9 Then
                S2 = S2 & A3
            Else
                S2 = S2 & Mid(Trim(Str(A3)), 2, 1)
            End If
        Next

        ' Builds S1 again as Code_Str reversed, for the second pass.
        i = Len(Code_Str)
        S1 = ""
        Do While i > 0
            S1 = S1 & Mid(Code_Str, i, 1)
            i = i - 1
        Loop

        For i = 1 To Len(Code_Str)
            A1 = Val(Mid(S1, i, 1))
            A2 = Val(Mid(S2, i, 1))
            ' The second pass adds the reversed digit, the first-pass digit and the position.
            ' Worked through for "12": Ascii_Str gives "01", the first pass gives "13", the
            ' reverse is "21", and the second pass gives 2 + 1 + 1 = 4 and 1 + 3 + 2 = 6, so the
            ' result is "46".
            A3 = A1 + A2 + i

            If A3 <= 9 Then
                S3 = S3 & A3
            Else
                S3 = S3 & Mid(Trim(Str(A3)), 2, 1)
            End If
        Next
        Return S3
    End Function

#End Region
End Module
