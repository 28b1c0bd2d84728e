Imports System.Configuration
Imports MySql.Data.MySqlClient
Imports pelnodexModCommon.modCommon
Imports pelnodexCalculateStructure.clsCalculateStructure

''' <summary>
''' The start: "send" opens frmIRSend, "basic chart jinchal yscode chasu ilto [hmcode]" opens
''' frmIRBasic for that patient. The program runs until its last form is closed.
''' </summary>
Module modMain
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        OpenForm(args).Show()
        ' Application.Run is called with no main form, so closing the first form doesn't end the
        ' program. This Idle check exits once no form is left open, which covers forms opened from
        ' the first one.
        AddHandler Application.Idle, Sub() If Application.OpenForms.Count = 0 Then Application.ExitThread()
        Application.Run()
    End Sub

    ''' <summary>Reads the settings, connects to the database and creates the form args ask for.</summary>
    Friend Function OpenForm(ByVal args() As String) As Form
        Dim S = ConfigurationManager.AppSettings
        ' The connection is only built here. modCommon's OpenDB opens it on first use and switches
        ' to DBDir.
        myCon = New MySqlConnection(New MySqlConnectionStringBuilder With {.Server = S("DBHost"), .Port = CUInt(S("DBPort")), .UserID = S("DBUser"),
                                    .Password = S("DBPassword"), .Database = S("DBDir"), .CharacterSet = "utf8mb4", .SslMode = MySqlSslMode.Disabled}.ConnectionString)
        WSREC.DBDir = S("DBDir")
        Dim Saup As String = S("Saup")
        ' A WKSREC entry is made only for the configured Saup, so a lookup under any other code
        ' finds nothing.
        WKSREC(Saup) = New WKSRecord With {.SangHo = S("SangHo"), .Yoyangno = S("Yoyangno"), .PostNo = S("PostNo")}
        Dim irR As New IRSettingRecord With {.ID = S("IRID"), .Pwd = S("IRPW"), .URL_ActiveX = S("URL_ActiveX"), .URL_Batch = S("URL_Batch"),
                                             .URL_Form = S("URL_Form"), .URL_LOT = S("URL_LOT")}
        ' Ymd is today in yyyyMMdd form, the layout that AgeCalculate and the irinfo date columns
        ' expect.
        Dim Ymd As String = Format(Now, "yyyyMMdd")

        ' args(0) must exist, or this line throws. Any first argument other than "send" is taken
        ' as the basic form, which reads args(1) to args(5); args(6) is optional.
        If args(0) = "send" Then Return New frmIRSend With {.IRID = irR.ID, .IRPW = irR.Pwd, .irR = irR, .Saup = Saup, .Ymd = Ymd}

        Dim frm As New frmIRBasic With {.IRID = irR.ID, .IRPW = irR.Pwd, .irR = irR, .Saup = Saup, .Ymd = Ymd, .Jinchal = args(2),
                                        .YsCode = args(3), .Chasu = args(4), .Ilto = args(5), .HmCode = If(args.Length > 6, args(6), "")}
        ' If no wj row matches args(1), frm.WJ stays the default record and every field is
        ' Nothing.
        Dim DT As DataTable = My_SELECT(myCon, "SELECT * FROM wj WHERE chart = @chart", WSREC.DBDir, New MySqlParameter("@chart", args(1)))
        If DT.Rows.Count > 0 Then
            Dim R As DataRow = DT.Rows(0)
            frm.WJ = New wjtRecord With {.Chart = R("chart"), .Jumin = R("jumin"), .Suname = R("suname"), .Wj9 = R("wj9"), .Wj10 = R("wj10"),
                .Tel = R("tel"), .hpTel = R("hptel"), .Post = R("post"), .Bunji = R("bunji"), .juso = R("juso"), .Email = R("email"),
                .Lymd = R("lymd"), .BirthDay = R("birthday")}
        End If
        Return frm
    End Function
End Module
