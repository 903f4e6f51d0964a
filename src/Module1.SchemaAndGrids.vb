' Schema of a company database (Create_Tables_Data), the temporary report tables in Temp\Temp.mdb
' (Get_TableName, Create_Tables) and the grid column definitions read from the List table
' (Read_Records, Flex_Size_Caption).
Partial Module Module1

    ''' <summary>
    ''' Every table of a company database: "Table: Column Kind, ...". Kinds: I identity key,
    ''' K whole number, N number, T text, M long text, D date, B flag (False), B1 flag (True).
    ''' The columns are those the program's statements, readers and recordsets use.
    ''' </summary>
    Private ReadOnly Data_Tables() As String = {
        "ACC_A: Number I, Code T, SRased T, SNoName T, Rased N, SSelect T, CodeR T, NoName B, Name T, Money T, Date D, RMoney T, Phone3 T, Kind T, NameKh T, SNoNameE T, SRasedE T, KindE T, NameKhE T, Mos N, NameR T, Sol N, SP B, Maden N, Daen N, Bak N, Note M, Nationality T, Identity T, Phone1 T, Phone2 T, Fax T, EMail T, Web T, Addr1 M, Addr2 M, Addr3 M, Addr4 M, Addr5 M, Addr6 M, TSale T, Discount N, TPay T, UserName T, LastDate D, TSaleE T, TPayE T, Tools B, KindR T, Gift B, Day T, PayPer N",
        "ACC_B: Number I, Code T, NoName B, Name T, SRased T, SNoName T, Rased N, SSelect T, CodeR T, FRased N, Money T, RMoney T, Phone3 T, Allow N, SNoNameE T, SRasedE T, NameR T, Mos N, KindR T, Note M, Nationality T, Phone1 T, Phone2 T, Fax T, Identity T, Addr1 M, Addr2 M, Addr3 M, Addr4 M, Addr5 M, Addr6 M, SP B, UserName T, LastDate D, Maden N, Daen N",
        "ACC_D: Number I, CodeD T, NameD T, NumCodeD N, Date D, NumInv N, NumB N, NumRec T, Code N, NoInv T, NoInvE T, Maden N, Daen N, Money T, RMoney T, SolM N, Note M, SP B, Audit B, Send B, SSend T, SSendE T, UserName T, LastDate D, Abeer B, Betwen N",
        "ACC_E: Number K, CCode T, Code T, Name T, NumCode N, Date D, Num N, Money T, RMoney T, SolM N, Maden N, Daen N, Note M, Abeer B, SNumInv T, NumInv N, SNumDoc T, NumDoc N, Type N, NCustomer N, Customer T",
        "ACC_K: Number K, Code1 T, Name1 T, NumCode1 N, Code2 T, Name2 T, NumCode2 N, Code3 T, Name3 T, NumCode3 N, NCustomer N, CCode T, Customer T, NumDoc T, NoInvE T, FDate D, TDate D, PDate D, RDate D, EnDate D, EmDate D, NumRec1 T, NumRec2 T, NumRec3 T, NumRec4 T, NumRec5 T, Part1 T, Amount T, SolPay T, SolM T, Note M, TypeInv T, NumInv T, SNumInv T, Audit T, SP T, Send T, SSend T, SSendE T, SPay T, SPayE T, UserName T, LastDate D, SAmount T",
        "ACC_S: Number I, NumInv T, Date D, NumB N, NoInv N, Total N, Money N, RMoney N, SolM N, Code1 T, Name1 T, Code2 T, Name2 T, SP B, UserName T, LastDate D, NumRec N, CodeInv N, NoInvE T, NDoc N, NumCode1 N, NumCode2 N, Note M, Audit B, Send B, SSend T, SSendE T",
        "ACC_T: Number K, Num N, NumK N, NumDoc T, Amount N, Note M",
        "ACC_X: Number I, Note M, UserName T, LastDate D",
        "ACC_Y: Number I, Money T, RMoney T, PMoney T, SolM N, SolN N, SolO N, UserName T, LastDate D",
        "ACC_Z: Number I, Ras T, UserName T, LastDate D",
        "Constants: Number I, Check39 B, Check38 B, Check11 B, SDataBase T, Code1 T, Name1 T, NumCode1 N, Code2 T, Name2 T, NumCode2 N, Code3 T, Name3 T, NumCode3 N, Code4 T, Name4 T, NumCode4 N, Code5 T, Name5 T, NumCode5 N, Code6 T, Name6 T, NumCode6 N, Code7 T, Name7 T, NumCode7 N, Code8 T, Name8 T, NumCode8 N, Code9 T, Name9 T, NumCode9 N, Code10 T, Name10 T, NumCode10 N, Code11 T, Name11 T, NumCode11 N, Code12 T, Name12 T, NumCode12 N, Code13 T, Name13 T, NumCode13 N, Code14 T, Name14 T, NumCode14 N, Stock T, SGroup T, Kind T, Money T, SalePrice T, SalePriceE T, PurPrice T, PurPriceE T, Title1 T, Title2 T, Title3 T, UserName T, Check0 B, Check1 B, Check2 B, Check3 B, Digits N, Check4 B, Check5 B, Check6 B, Check7 B, Check8 B, Check9 B, Check10 B, Check12 B, Check13 B, Check14 B, Check15 B, Check16 B, Check17 B, Check18 B, Check19 B, Check20 B, Check21 B, Check22 B, Check23 B, Check24 B, Check26 B, Check27 B, Check28 B, Check29 B, Check30 B, Check31 B, Check33 B, Check34 B, Check36 B, Check37 B, Check25 B, Check32 B, Check35 B",
        "Emp_A: Number I, CCode T, Customer T, NCustomer N, Date D, Times N, Hour1 T, Hour2 T, Hours T, Times1 N, Hours1 T, Times2 N, Hours2 T, Shift T, Audit B, Note M, UserName T, LastDate D",
        "Emp_B: Number I, SYear N, SMonth N, SWeek N, SSum N, SPaid N, Date D, Note M, NumRec2 N, Code1 T, Name1 T, NumCode1 N, Code2 T, Name2 T, NumCode2 N, Code3 T, Name3 T, NumCode3 N, NumRec1 N, UserName T, NoInv T, SQty N, LastDate D",
        "Emp_C: Number K, Rased2 N, SPaid N, CCode T, Customer T, NCustomer N, SHour N, Extra N, NumPEmp_C T, Rased1 N, SRate N, Wages N, Money T, SolM N, Note M, RMoney T, NumP N",
        "Emp_S: Number I, Shift T, Hour1 T, Hour2 T, Times N, Hours T, Rate1 N, Rate2 N, Note M, UserName T, LastDate D",
        "Emp_Users: Number I, U100 B1, U87 B1, U93 B1, U94 B1, U95 B1, U99 B1, U1 B1, U2 B1, U3 B1, U4 B1, U5 B1, U6 B1, U7 B1, U8 B1, U9 B1, U10 B1, U11 B1, U12 B1, U13 B1, U14 B1, U15 B1, U16 B1, U17 B1, U18 B1, U19 B1, U20 B1, U21 B1, U22 B1, U23 B1, U24 B1, U25 B1, U26 B1, U27 B1, U28 B1, U29 B1, U30 B1, U31 B1, U32 B1, U33 B1, U34 B1, U35 B1, U36 B1, U37 B1, U38 B1, U39 B1, U40 B1, U41 B1, U42 B1, U43 B1, U44 B1, U45 B1, U46 B1, U47 B1, U48 B1, U49 B1, U50 B1, U51 B1, U52 B1, U53 B1, U54 B1, U55 B1, U56 B1, U57 B1, U58 B1, U59 B1, U60 B1, U61 B1, U62 B1, U63 B1, U64 B1, U65 B1, U66 B1, U67 B1, U68 B1, U69 B1, U70 B1, U71 B1, U72 B1, U73 B1, U74 B1, U75 B1, U76 B1, U77 B1, U78 B1, U79 B1, U80 B1, U81 B1, U82 B1, U83 B1, U84 B1, U85 B1, U86 B1, U88 B1, U89 B1, U90 B1, U91 B1, U92 B1, U96 B1, U97 B1, U98 B1",
        "Employee: Number I, Mos N, Code T, NameA T, NameE T, Salary N, JobType T, Nationality T, PassportNo T, IDNumber T, ResidentFileNo T, JoiningDate D, LeavingDate D, PassportIssueDate D, PassportExpiryDate D, ResidentIssueDate D, ResidentExpiryDate D, IDIssueDate D, IDExpiryDate D, Notes M, Text01 M, Text02 M, Text03 M, Text04 M, Text05 M, Text06 M, Text07 M, Text08 M, Text09 M, Text10 M, UserName T, LastDate D",
        "List: Number I, Table_Number N, Serial_Number N, Field_Name T, Field_Caption1 T, Field_Caption2 T, Field_Width N, Def_Field_Caption2 T, Def_Field_Width N, Field_Type T",
        "Others: Number I, Text05 M, Text06 M, Text17 M, Text18 M, Text19 M, Text20 M, Text01 M, Text02 M, Text03 M, Text04 M, Text07 M, Text08 M, Text09 M, Text10 M, Text11 M, Text12 M, Text13 M, Text14 M, Text15 M, Text16 M",
        "Panel: Number I, SDesc T, Type T, Alert N, SAlert T, Date D",
        "Phones: Number I, Code T, FirstName T, LastName T, Father T, Mother T, Palce T, Birthday T, DateBegin T, DateEnd T, Nationality T, Phone1 T, Phone2 T, Phone3 T, Fax T, EMail T, Web T, Addr1 M, Addr2 M, Addr3 M, Addr4 M, Addr5 M, Addr6 M, Job T, Mark T, ByName T, Note M, UserName T, LastDate D",
        "Save: Number I, CodeA T, FDate D, TDate D, SMoney T, AMoney T, SName T, Stock T, SGroup T, Text01 M, Text02 M, Text03 M, Text04 M, Text05 M, Text06 M, Text07 M, Text08 M, Text09 M, Text10 M",
        "Stock_A: Number I, GCode T, GNum N, Code T, NameA T, NameE T, NoPec T, NoPecE T, Gather B, FileName T, SGroup T, Quality T, Mensure T, Source T, Place T, Maker T, Color T, Origin T, Style T, Type1 T, Type2 T, Serial1 T, Serial2 T, NumType N, DefType B, NumLow N, NumHigh N, NH N, VAT N, Gift N, NumG N, CodeG T, TypeG1 T, NumT N, TypeG2 T, Money T, RMoney T, NoTK T, NoTKE T, Pur01 N, Pur02 N, Pur03 N, Pur04 N, Pur05 N, Pur06 N, Pur11 N, Pur12 N, Pur13 N, Pur14 N, Pur15 N, Pur16 N, PurF11 N, PurF12 N, PurF21 N, PurF22 N, Sale01 N, Sale02 N, Sale03 N, Sale04 N, Sale05 N, Sale06 N, Sale11 N, Sale12 N, Sale13 N, Sale14 N, Sale15 N, Sale16 N, LSale1 N, OSale1 N, WSale1 N, ASale1 N, LSale2 N, OSale2 N, WSale2 N, ASale2 N, Note M, SP B, SSelect T, UserName T, LastDate D, SolRet N, NumNow1 N, NumNow2 N, Rased1 N, Rased2 N, FNum1 N, FNum2 N, NumIn1 N, NumIn2 N, NumOut1 N, NumOut2 N, UFNum1 N, UFNum2 N, UNumIn1 N, UNumIn2 N, UNumOut1 N, UNumOut2 N, UNumNow1 N, UNumNow2 N",
        "Stock_B: Number K, Code T, Stock T, Mensure T, Color T, FNum1 N, FNum2 N, NumIn1 N, NumIn2 N, NumOut1 N, NumOut2 N, NumNow1 N, NumNow2 N, UFNum1 N, UFNum2 N, UNumIn1 N, UNumIn2 N, UNumOut1 N, UNumOut2 N, UNumNow1 N, UNumNow2 N, Pur01 N, Pur02 N, Pur03 N, Pur04 N, Pur05 N, Pur06 N, Pur11 N, Pur12 N, Pur13 N, Pur14 N, Pur15 N, Pur16 N, PurF11 N, PurF12 N, PurF21 N, PurF22 N, Sale01 N, Sale02 N, Sale03 N, Sale04 N, Sale05 N, Sale06 N, Sale11 N, Sale12 N, Sale13 N, Sale14 N, Sale15 N, Sale16 N, LSale1 N, OSale1 N, WSale1 N, ASale1 N, LSale2 N, OSale2 N, WSale2 N, ASale2 N, Rased1 N, Rased2 N, SolRet N",
        "Stock_C: Number K, NumCode N, Code T, Name T, Mensure T, Color T, Type T, Qty N, TPrice T, UPrice N, Total N",
        "Stock_D: Number I, NumInv N, CodeA T, UPrice N, CodeB T, Date D, Money T, SolM N, Type T",
        "Stock_F: Number I, Code T, Name T, NumCode N, NoInv T, NumB N, NumInv T, NumOrder T, Date D, NumRec N, CodeInv N, NoInvE T, Total N, SolNet N, SolH N, SolOther N, SolD N, SolPay N, SolRet N, MVAT N, Discount N, Money T, RMoney T, SolM N, NCustomer N, CCode T, Customer T, TSale T, TSaleE T, TPay T, TPayE T, PayTime N, Note M, SalesMan T, Audit B, SP B, Send B, SSend T, SSendE T, Pay T, PayE T, Payment N, CPay N, FPay D, UserName T, LastDate D, Eat N, Price N, Takeaway N, Delivery N, Month T",
        "Stock_G: Number K, Color T, Num N, TypeE T, Total N, Code T, Stock T, Mensure T, Type T, Qty N, UPrice N, NumCode N, Gather B, Serial T, SGroup T, Name T, BarCode T, Note M, Date1 D, Date2 D, Discount N, VAT N, TVAT N, SolRet N",
        "Stock_I: Number K, Num N, SDesc T, Amount N, Note M",
        "Stock_J: Number I, NumInv N, NumDoc N, CCode T, Note M, Payment N, Code T, NumCode N, Date D",
        "Stock_L: Number I, NoInv T, Code T, Name T, NumCode N, CCode T, Customer T, NCustomer N, NoInvE T, Money T, RMoney T, NumRec N, Date D, NumB N, NumInv T, Total N, SolNet N, SolH N, SolD N, Discount N, SolM N, Note M, SalesMan T, Audit B, SP B, Send B, SSend T, SSendE T, UserName T, LastDate D",
        "Stock_M: Number K, Num N, Name T, Qty N, UPrice N, Total N, Note M",
        "Stock_V: Number I, Code T, Name T, Note M, UserName T, LastDate D",
        "Stock_W: Number I, Code T, Name T, Note M, UserName T, LastDate D",
        "Users: Number I, UserName T, PassWord T, Code B1, U169 B1, Net B, U1 B1, U2 B1, U3 B1, U4 B1, U5 B1, U6 B1, U7 B1, U8 B1, U9 B1, U10 B1, U11 B1, U12 B1, U13 B1, U14 B1, U15 B1, U16 B1, U17 B1, U18 B1, U19 B1, U20 B1, U21 B1, U22 B1, U23 B1, U24 B1, U25 B1, U26 B1, U27 B1, U28 B1, U29 B1, U30 B1, U31 B1, U32 B1, U33 B1, U34 B1, U35 B1, U36 B1, U37 B1, U38 B1, U39 B1, U40 B1, U41 B1, U42 B1, U43 B1, U44 B1, U45 B1, U46 B1, U47 B1, U48 B1, U49 B1, U50 B1, U51 B1, U52 B1, U53 B1, U54 B1, U55 B1, U56 B1, U57 B1, U58 B1, U59 B1, U60 B1, U61 B1, U62 B1, U63 B1, U64 B1, U65 B1, U66 B1, U67 B1, U68 B1, U69 B1, U70 B1, U71 B1, U72 B1, U73 B1, U74 B1, U75 B1, U76 B1, U77 B1, U78 B1, U79 B1, U80 B1, U81 B1, U82 B1, U83 B1, U84 B1, U85 B1, U86 B1, U87 B1, U88 B1, U89 B1, U90 B1, U91 B1, U92 B1, U93 B1, U94 B1, U95 B1, U96 B1, U97 B1, U98 B1, U99 B1, U100 B1, U101 B1, U102 B1, U103 B1, U104 B1, U105 B1, U106 B1, U107 B1, U108 B1, U109 B1, U110 B1, U111 B1, U112 B1, U113 B1, U114 B1, U115 B1, U116 B1, U117 B1, U118 B1, U119 B1, U120 B1, U121 B1, U122 B1, U123 B1, U124 B1, U125 B1, U126 B1, U127 B1, U128 B1, U129 B1, U130 B1, U131 B1, U132 B1, U133 B1, U134 B1, U135 B1, U136 B1, U137 B1, U138 B1, U139 B1, U140 B1, U141 B1, U142 B1, U143 B1, U144 B1, U145 B1, U146 B1, U147 B1, U148 B1, U149 B1, U150 B1, U151 B1, U152 B1, U153 B1, U154 B1, U155 B1, U156 B1, U157 B1, U158 B1, U159 B1, U160 B1, U161 B1, U162 B1, U163 B1, U164 B1, U165 B1, U166 B1, U167 B1, U168 B1"}

    ''' <summary>
    ''' Views joining a header table with its lines, as "View: SELECT ...".
    ''' </summary>
    Private ReadOnly Data_Views() As String = {
        "ACC_D_E: SELECT ACC_D.*, ACC_E.Number AS E_Number, ACC_E.CCode, ACC_E.Code AS E_Code, ACC_E.Name, ACC_E.NumCode, ACC_E.Date AS E_Date, ACC_E.Num, ACC_E.Money AS E_Money, ACC_E.RMoney AS E_RMoney, ACC_E.SolM AS E_SolM, ACC_E.Maden AS E_Maden, ACC_E.Daen AS E_Daen, ACC_E.Note AS E_Note, ACC_E.Abeer AS E_Abeer, ACC_E.SNumInv, ACC_E.NumInv AS E_NumInv, ACC_E.SNumDoc, ACC_E.NumDoc, ACC_E.Type, ACC_E.NCustomer, ACC_E.Customer, ACC_E.Maden + ACC_E.Daen AS Amount FROM ACC_D INNER JOIN ACC_E ON ACC_D.Number = ACC_E.Number",
        "Stock_F_G: SELECT Stock_F.*, Stock_G.Number AS G_Number, Stock_G.Color, Stock_G.Num, Stock_G.TypeE, Stock_G.Total AS G_Total, Stock_G.Code AS G_Code, Stock_G.Stock, Stock_G.Mensure, Stock_G.Type, Stock_G.Qty, Stock_G.UPrice, Stock_G.NumCode AS G_NumCode, Stock_G.Gather, Stock_G.Serial, Stock_G.SGroup, Stock_G.Name AS G_Name, Stock_G.BarCode, Stock_G.Note AS G_Note, Stock_G.Date1, Stock_G.Date2, Stock_G.Discount AS G_Discount, Stock_G.VAT, Stock_G.VAT AS G_VAT, Stock_G.TVAT, Stock_G.SolRet AS G_SolRet, Stock_G.Total AS GG_Total, CASE WHEN Stock_F.NoInv IN ('أول المدة', 'مشتريات', 'إدخال', 'إدخال أمانات', 'مر.مبيعات', 'مر.مبيعات نقدية', 'مر.إخراج') THEN Stock_G.Qty WHEN Stock_F.NoInv = 'تصحيح' THEN ABS(Stock_G.Qty) ELSE 0 END AS QtyIn, CASE WHEN Stock_F.NoInv IN ('مبيعات', 'إخراج', 'إخراج أمانات', 'مبيعات نقدية', 'نقاط البيع', 'مر.مشتريات') THEN Stock_G.Qty WHEN Stock_F.NoInv = 'تصحيح' THEN ABS(Stock_G.Qty) ELSE 0 END AS QtyOut, CASE WHEN Stock_F.NoInv IN ('أول المدة', 'مشتريات', 'إدخال', 'إدخال أمانات', 'مر.مبيعات', 'مر.مبيعات نقدية', 'مر.إخراج') THEN 1 WHEN Stock_F.NoInv IN ('مبيعات', 'إخراج', 'إخراج أمانات', 'مبيعات نقدية', 'نقاط البيع', 'مر.مشتريات') THEN -1 WHEN Stock_G.Qty < 0 THEN -1 ELSE 1 END AS NNoInv, CASE WHEN Stock_F.NoInv = 'أول المدة' THEN Stock_G.Total ELSE 0 END AS SFQty, CASE WHEN Stock_F.NoInv IN ('أول المدة', 'مشتريات', 'إدخال', 'إدخال أمانات', 'مر.مبيعات', 'مر.مبيعات نقدية', 'مر.إخراج') And Stock_F.NoInv <> 'أول المدة' THEN Stock_G.Total ELSE 0 END AS SumIn1, CASE WHEN Stock_F.NoInv IN ('مبيعات', 'إخراج', 'إخراج أمانات', 'مبيعات نقدية', 'نقاط البيع', 'مر.مشتريات') THEN Stock_G.Total - Stock_G.SolRet ELSE 0 END AS SumIn2, CASE WHEN Stock_F.NoInv IN ('أول المدة', 'مشتريات', 'إدخال', 'إدخال أمانات', 'مر.مبيعات', 'مر.مبيعات نقدية', 'مر.إخراج') THEN Stock_G.Total WHEN Stock_F.NoInv IN ('مبيعات', 'إخراج', 'إخراج أمانات', 'مبيعات نقدية', 'نقاط البيع', 'مر.مشتريات') THEN Stock_G.SolRet - Stock_G.Total ELSE 0 END AS SumIn3, CASE WHEN Stock_F.NoInv IN ('مبيعات', 'إخراج', 'إخراج أمانات', 'مبيعات نقدية', 'نقاط البيع', 'مر.مشتريات') THEN Stock_G.Total ELSE 0 END AS SumOut FROM Stock_F INNER JOIN Stock_G ON Stock_F.Number = Stock_G.Number",
        "Stock_0: SELECT Stock_A.*, '' AS Stock, Stock_A.FNum1 AS SFNum1, Stock_A.FNum2 AS SFNum2, Stock_A.NumIn1 AS SNumIn1, Stock_A.NumIn2 AS SNumIn2, Stock_A.NumOut1 AS SNumOut1, Stock_A.NumOut2 AS SNumOut2, Stock_A.NumNow1 AS SNumNow1, Stock_A.NumNow2 AS SNumNow2, Stock_A.UFNum1 AS SUFNum1, Stock_A.UFNum2 AS SUFNum2, Stock_A.UNumIn1 AS SUNumIn1, Stock_A.UNumIn2 AS SUNumIn2, Stock_A.UNumOut1 AS SUNumOut1, Stock_A.UNumOut2 AS SUNumOut2, Stock_A.UNumNow1 AS SUNumNow1, Stock_A.UNumNow2 AS SUNumNow2, Stock_A.Rased1 AS SRased1, Stock_A.Rased2 AS SRased2, Stock_A.SolRet AS SSolRet, ACC_Y.SolM FROM Stock_A LEFT JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money",
        "Stock_1: SELECT Stock_A.Number, Stock_A.Code, Stock_A.NameA, Stock_A.NameE, Stock_A.NoPec, Stock_A.Gather, Stock_A.SGroup, Stock_A.Quality, Stock_A.Style, Stock_A.Type1, Stock_A.Type2, Stock_A.Serial1, Stock_A.Serial2, Stock_A.NumType, Stock_A.Money, Stock_B.Stock, Stock_B.Mensure, Stock_B.Color, Stock_B.FNum1 AS SFNum1, Stock_B.FNum2 AS SFNum2, Stock_B.NumIn1 AS SNumIn1, Stock_B.NumIn2 AS SNumIn2, Stock_B.NumOut1 AS SNumOut1, Stock_B.NumOut2 AS SNumOut2, Stock_B.NumNow1 AS SNumNow1, Stock_B.NumNow2 AS SNumNow2, Stock_B.UFNum1 AS SUFNum1, Stock_B.UFNum2 AS SUFNum2, Stock_B.UNumIn1 AS SUNumIn1, Stock_B.UNumIn2 AS SUNumIn2, Stock_B.UNumOut1 AS SUNumOut1, Stock_B.UNumOut2 AS SUNumOut2, Stock_B.UNumNow1 AS SUNumNow1, Stock_B.UNumNow2 AS SUNumNow2, Stock_B.Rased1 AS SRased1, Stock_B.Rased2 AS SRased2, Stock_B.SolRet AS SSolRet, Stock_A.Pur01, Stock_A.Pur02, Stock_A.Pur03, Stock_A.Pur04, Stock_A.Pur05, Stock_A.Pur06, Stock_A.Pur11, Stock_A.Pur12, Stock_A.Pur13, Stock_A.Pur14, Stock_A.Pur15, Stock_A.Pur16, Stock_A.PurF11, Stock_A.PurF12, Stock_A.PurF21, Stock_A.PurF22, Stock_A.Sale01, Stock_A.Sale02, Stock_A.Sale03, Stock_A.Sale04, Stock_A.Sale05, Stock_A.Sale06, Stock_A.Sale11, Stock_A.Sale12, Stock_A.Sale13, Stock_A.Sale14, Stock_A.Sale15, Stock_A.Sale16, Stock_A.LSale1, Stock_A.OSale1, Stock_A.WSale1, Stock_A.ASale1, Stock_A.LSale2, Stock_A.OSale2, Stock_A.WSale2, Stock_A.ASale2, ACC_Y.SolM FROM (Stock_A INNER JOIN Stock_B ON Stock_A.Code = Stock_B.Code) LEFT JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money",
        "Stock_L_M: SELECT Stock_L.*, Stock_M.Number AS M_Number, Stock_M.Num, Stock_M.Name AS M_Name, Stock_M.Qty, Stock_M.UPrice, Stock_M.Total AS M_Total, Stock_M.Note AS M_Note FROM Stock_L INNER JOIN Stock_M ON Stock_L.Number = Stock_M.Number"}

    ''' <summary>
    ''' Columns of the temporary report tables, by the kind passed to Create_Tables (1 to 4).
    ''' </summary>
    Private ReadOnly Temp_Kinds() As String = {
        "Number K, NumInv T, RecInv T, CodeInv T, NoInv T, Date D, Money T, RMoney T, SolM N, CodeA T, NameA T, CCode T, Customer T, NoteA M, Stock T, SGroup T, NumCodeI N, CodeI T, NameI T, Type T, Serial T, Note M, Mensure T, Color T, Discount N, VAT N, QtyIn N, QtyOut N, UPrice N, Total N, SolRet T, SSend T, Date1 D, Date2 D, Rased1 N, Rased2 N",
        "Number K, NumRec T, NumInv T, RecInv T, NoInv T, Code T, Date D, Maden N, Daen N, Rased N, SRased T, Money T, RMoney T, SolM N, CodeA T, NameA T, NumCodeA T, NoteA M, CCode T, Customer T, NCustomer T, Detail B, Stock T, SGroup T, NumCodeI N, CodeI T, NameI T, Type T, Serial T, Note M, Mensure T, Color T, Discount N, VAT N, Qty N, UPrice N, Total N, SSend T, Date1 D, Date2 D, TDate D, SType N, SNumInv T, SNumDoc T, NumDoc N, IsView T, IsInvoice B",
        "Number K, Code T, NoName B, Name T, CodeR T, Maden N, Daen N, Money T, RMoney T, SolM N, RMaden N, RDaen N",
        "Number K, Code T, Name T, CodeR T, NameKh T, Maden N, Daen N, RMaden N, RDaen N, Money T, RMoney T, SolM N, NoName B"}

    ''' <summary>
    ''' Counts the names handed out by Get_TableName. It starts at 0 and is never reset, so the
    ''' first name gets the suffix "_1", the next "_2", and so on for the rest of the run. The
    ''' counter is what separates two names made within the same second, because the timestamp part
    ''' only changes once a second.
    ''' </summary>
    Private Temp_Count As Integer = 0

    ''' <summary>
    ''' Column type for a kind letter in the given DatabaseType (0 SQL Server, 1 Access, 2 MySQL).
    ''' </summary>
    Private Function Field_Type(ByVal Kind As String, ByVal DType As Integer) As String
        ' Choose picks by a 1-based position, so DType + 1 maps 0 to the SQL Server text, 1 to the
        ' Access text and 2 to the MySQL text. A DType outside 0 to 2 makes Choose return Nothing.
        ' The column then gets no type.
        Select Case Kind
            ' "I" is the self-numbering key. For example, with DType 2 a column "Number I" becomes
            ' "`Number` INT NOT NULL AUTO_INCREMENT PRIMARY KEY".
            Case "I" : Return Choose(DType + 1, "INT IDENTITY(1,1) PRIMARY KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", "INT NOT NULL AUTO_INCREMENT PRIMARY KEY")
            ' "K" is the same on all three engines: a plain integer with default 0 and no key. The
            ' line tables ACC_E and Stock_G use it for Number, so many lines can repeat one
            ' header's Number, which is the column the views join on.
            Case "K" : Return "INTEGER DEFAULT 0"
            ' "N" becomes a floating-point column with default 0. It is FLOAT on SQL Server and
            ' DOUBLE on the other two.
            Case "N" : Return Choose(DType + 1, "FLOAT DEFAULT 0", "DOUBLE DEFAULT 0", "DOUBLE DEFAULT 0")
            ' Short text is 255 characters on SQL Server but only 100 on MySQL. A value that fits
            ' one database may not fit the other.
            Case "T" : Return Choose(DType + 1, "NVARCHAR(255) DEFAULT ''", "TEXT DEFAULT ''", "VARCHAR(100) DEFAULT ''")
            ' "M" is the unlimited text kind used for notes and addresses. It is NVARCHAR(MAX) on
            ' SQL Server and TEXT elsewhere.
            Case "M" : Return Choose(DType + 1, "NVARCHAR(MAX) DEFAULT ''", "TEXT DEFAULT ''", "TEXT DEFAULT ''")
            ' Dates have no default on every engine. A row inserted without a date holds NULL, not
            ' a zero date.
            Case "D" : Return "DATETIME NULL"
            ' "B" and "B1" differ only in their default. A new row gets False in a "B" column and
            ' True in a "B1" column, so every U flag in Users and Emp_Users starts True unless the
            ' insert sets it.
            Case "B" : Return Choose(DType + 1, "BIT DEFAULT 0", "BOOLEAN DEFAULT 0", "TINYINT(1) DEFAULT 0")
            Case "B1" : Return Choose(DType + 1, "BIT DEFAULT 1", "BOOLEAN DEFAULT 1", "TINYINT(1) DEFAULT 1")
        End Select
        ' A kind letter not listed above gives an empty type. The column is then written as its
        ' quoted name followed by a space and nothing else.
        Return ""
    End Function

    ''' <summary>
    ''' CREATE TABLE for one definition "Column Kind, ..." in the given DatabaseType.
    ''' </summary>
    Private Function Table_DDL(ByVal Name As String, ByVal Columns As String, ByVal DType As Integer) As String
        ' MySQL quotes names with backticks and the others use square brackets. Quoting lets words
        ' such as Date, Type or Number be used as column and table names.
        Dim Q1 As String = IIf(DType = 2, "`", "["), Q2 As String = IIf(DType = 2, "`", "]")
        Dim S As String = ""
        ' Each comma part must be "Name Kind" with exactly one space, and no name may contain a
        ' space or comma. Trimming removes the space left after each comma. For example, " Code T"
        ' splits into "Code" and "T" and becomes "[Code] NVARCHAR(255) DEFAULT ''" for SQL Server.
        For Each C As String In Columns.Split(","c)
            Dim P() As String = C.Trim.Split(" "c)
            ' A separator goes in only before the second and later columns, so the list has no
            ' leading or trailing comma.
            If S <> "" Then S = S & ", "
            S = S & Q1 & P(0) & Q2 & " " & Field_Type(P(1), DType)
        Next
        ' Example: Name "ACC_X", Columns "Number I, Note M, UserName T, LastDate D", DType 2 gives
        ' "CREATE TABLE `ACC_X` (`Number` INT NOT NULL AUTO_INCREMENT PRIMARY KEY, `Note` TEXT
        ' DEFAULT '', `UserName` VARCHAR(100) DEFAULT '', `LastDate` DATETIME NULL) DEFAULT
        ' CHARSET=utf8mb4". Only MySQL gets the character set clause.
        Return "CREATE TABLE " & Q1 & Name & Q2 & " (" & S & ")" & IIf(DType = 2, " DEFAULT CHARSET=utf8mb4", "")
    End Function

    ''' <summary>
    ''' Runs one statement on the open company database.
    ''' </summary>
    Private Sub Execute_Data(ByVal SQL As String)
        ' The command goes to whichever connection matches DatabaseType, and that connection must
        ' already be open. Any other DatabaseType runs nothing. Errors are not caught here; they
        ' reach the caller.
        If DatabaseType = DatabaseTypes.SQLServer Then
            Dim C As New System.Data.SqlClient.SqlCommand(SQL, GSQLConnection)
            C.ExecuteNonQuery()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            Dim C As New System.Data.OleDb.OleDbCommand(SQL, AccessConnection)
            C.ExecuteNonQuery()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Dim C As New MySql.Data.MySqlClient.MySqlCommand(SQL, MySQLConnection)
            C.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Creates every table and view of a company database in the open database. The callers
    ''' then add the first currency, store, user, Constants, Others, List and account rows.
    ''' </summary>
    Public Sub Create_Tables_Data()
        ' Any failing statement, such as one for a table or view that already exists, is skipped.
        ' The loop then goes on with the next definition, so one failure does not stop the rest
        ' from being created.
        On Error Resume Next
        ' Tables are created before views, because each view selects from tables that must already
        ' exist.
        For Each T As String In Data_Tables
            ' The name is everything before the first colon and the column list is everything
            ' after it. The list's leading space is trimmed later in Table_DDL.
            Dim I As Integer = T.IndexOf(":")
            Execute_Data(Table_DDL(T.Substring(0, I), T.Substring(I + 1), DatabaseType))
        Next
        ' View names are not quoted, unlike table names. The SELECT text is sent unchanged to
        ' every database type.
        For Each V As String In Data_Views
            Dim I As Integer = V.IndexOf(":")
            ' The text after the colon starts with a space, so this yields for example "CREATE
            ' VIEW ACC_D_E AS SELECT ACC_D.*, ...".
            Execute_Data("CREATE VIEW " & V.Substring(0, I) & " AS" & V.Substring(I + 1))
        Next
    End Sub

    ''' <summary>
    ''' A new table name in Temp\Temp.mdb, unique within this run.
    ''' </summary>
    Public Function Get_TableName() As String
        ' The counter must go up before the name is built, so two calls in the same second still
        ' differ. The result is "T", then 14 digits of the current date and time, then "_" and the
        ' counter, for example a name ending in "_2" on the second call.
        Temp_Count = Temp_Count + 1
        Return "T" & Format(Now, "yyyyMMddHHmmss") & "_" & Temp_Count
    End Function

    ''' <summary>
    ''' Creates table Name of the given kind in Temp\Temp.mdb through dbTemp, and records it in
    ''' [Temp] so that Delete_Temp_Tables drops it.
    ''' </summary>
    Public Sub Create_Tables(ByVal Name As String, ByVal Kind As Integer)
        ' Kind must be 1 to 4, giving Temp_Kinds(0) to Temp_Kinds(3). Any other value raises an
        ' index error, which this method does not catch. Access column types (DType 1) are always
        ' used because the table lives in Temp.mdb, whatever DatabaseType the company database
        ' has. Every temp kind uses "K" for Number, so these tables have no self-numbering key.
        dbTemp.Execute(Table_DDL(Name, Temp_Kinds(Kind - 1), 1))
        Dim Rs As New ADODB.Recordset
        ' The condition 1 = 0 matches no row. The recordset opens empty but still carries the
        ' [Temp] fields, ready for one new row.
        Open_Rec(dbTemp, Rs, "Select * From [Temp] Where 1 = 0")
        ' The new table's name is stored in the Number field of [Temp]. This happens only after
        ' the CREATE TABLE above has succeeded, because an error there leaves the method first.
        Rs.AddNew() : Rs.Fields("Number").Value = Name : Rs.Update() : Rs.Close()
    End Sub

    ''' <summary>
    ''' Adds the columns of grid Table_Number from the List table to the lists, in Serial_Number
    ''' order, and returns them in STable as the column list of a SELECT.
    ''' </summary>
    Public Sub Read_Records(ByRef STable As String, ByVal Field_List As ListBox, ByVal Caption1_List As ListBox, ByVal Caption2_List As ListBox, ByVal Width_List As ListBox, ByVal Table_Number As Integer)
        ' Any error skips to the next statement. If the query fails, the lists are left as they
        ' were, and STable ends empty because it is reset below.
        On Error Resume Next
        Dim DT As New DataTable
        ' Table_Number is passed as parameter @P0 rather than being written into the SQL text.
        ' Serial_Number sets the order of the columns.
        Dim R As IDataReader = Data_Command("SELECT * FROM List Where Table_Number = @P0 Order By Serial_Number", Table_Number).ExecuteReader
        ' All rows are loaded into DT and the reader is closed before the loop starts.
        DT.Load(R) : R.Close()
        ' STable is rebuilt from nothing, but the four lists are only appended to, never cleared.
        ' The caller must clear them first. Item i of each list then describes the same column.
        STable = ""
        For Each Row As DataRow In DT.Rows
            ' An entry such as "Sum(SFQty) AS SFQty" is selected whole and known by its name after AS.
            Dim P As Integer = InStrRev(Row("Field_Name").ToString, " AS ")
            ' Example: for "Sum(SFQty) AS SFQty", InStrRev finds " AS " at position 11. Mid from
            ' position 15 gives "SFQty", which goes into Field_List. A plain name has no " AS ",
            ' so P is 0 and the whole name is used.
            Field_List.Items.Add(If(P > 0, Mid(Row("Field_Name").ToString, P + 4), Row("Field_Name").ToString))
            Caption1_List.Items.Add(Row("Field_Caption1").ToString)
            Caption2_List.Items.Add(Row("Field_Caption2").ToString)
            Width_List.Items.Add(Row("Field_Width").ToString)
            If STable <> "" Then STable = STable & ", "
            ' On MySQL, and for any aliased expression, the entry goes into the SELECT as written.
            ' Brackets would break the MySQL syntax and would wrap the whole expression.
            If DatabaseType = DatabaseTypes.MySql Or P > 0 Then
                STable = STable & Row("Field_Name").ToString
            Else
                ' Each part of a dotted name gets its own brackets. For example, "Stock_A.Code"
                ' becomes "[Stock_A].[Code]" and "Code" becomes "[Code]".
                STable = STable & "[" & Replace(Row("Field_Name").ToString, ".", "].[") & "]"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gives each grid column named in Field_List its caption and width; width 0 hides it.
    ''' </summary>
    Public Sub Flex_Size_Caption(ByVal DG As DataGridView, ByVal Field_List As ListBox, ByVal Caption2_List As ListBox, ByVal Width_List As ListBox)
        ' Errors are skipped one statement at a time. For example, when Caption2_List or
        ' Width_List has fewer items than Field_List, the missing caption or width is simply not
        ' applied.
        On Error Resume Next
        For I As Integer = 0 To Field_List.Items.Count - 1
            ' The column is first looked up by the name from Field_List. The lookup gives Nothing
            ' when the grid has no column of that name.
            Dim Col As DataGridViewColumn = DG.Columns(Field_List.Items(I).ToString)
            ' If no column has that name, the column at the same position is used instead,
            ' provided the grid has that many columns. Grids whose column names differ from the
            ' List entries still get their captions in order.
            If Col Is Nothing And I < DG.Columns.Count Then Col = DG.Columns(I)
            ' A column found neither by name nor by position is left alone, and the loop moves on
            ' to the next entry.
            If Col Is Nothing Then Continue For
            Col.HeaderText = Caption2_List.Items(I).ToString
            ' Val reads the width text. An empty or non-numeric width gives 0 and hides the
            ' column, the same as "0". A width of "120" shows the column 120 pixels wide.
            If Val(Width_List.Items(I)) = 0 Then
                Col.Visible = False
            Else
                ' Visible is set back to True so that a column hidden on an earlier call shows
                ' again when its width is no longer 0.
                Col.Visible = True
                ' Val returns a Double, which is converted to a whole number of pixels. A width
                ' below the column's MinimumWidth raises an error that is skipped, so the column
                ' stays visible with its old width.
                Col.Width = Val(Width_List.Items(I))
            End If
        Next
    End Sub

End Module
