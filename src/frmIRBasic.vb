' Registers a patient's vaccination with an online immunization service through an embedded
' browser, then copies the service's reply into the local irinfo table. On load, WebBr opens the
' configured page. When its login page finishes loading, the form fills in the credentials, a
' pipe-delimited user string and the vaccination string built by GetVcnInf, then runs the page's
' submit script. When the service reaches its result page, the returned user and vaccination
' strings pass through UpdateUsrVcnInf into SaveUsrData, which deletes, updates or inserts the
' row. A second browser, WebBrReport, logs into the report page for printing, and the button
' handlers switch between the two browsers.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports pelnodexCalculateStructure.clsCalculateStructure
Imports pelnodexModCommon
Imports pelnodexModCommon.modCommon

Public Class frmIRBasic

    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' IRID and IRPW are typed into both the registration login page and the report login page.
    ''' </summary>
    Friend IRID As String
    Friend IRPW As String
    ''' <summary>
    ''' Saup indexes WKSREC for the clinic name, postcode and institution number, and is also passed
    ''' to the user string and to frmIRBatch.
    ''' </summary>
    Friend Saup As String
    Friend Jinchal As String
    Friend Ymd As String
    Friend TelNum As String
    Friend HPNuml As String
    Friend Nai As String
    Friend RECODE As String
    Friend UserName As String
    ''' <summary>
    ''' YsCode selects the irlotno row that supplies the lot, price and vendor fields in GetVcnInf.
    ''' </summary>
    Friend YsCode As String
    Friend Ilto As String
    Friend Chasu As String
    ''' <summary>
    ''' HmCode decides whether 34 empty leading fields are written, which happens only when it does
    ''' not start with 13. It is also the kt_code used to look up a vaccination code when the
    ''' irlotno row has none.
    ''' </summary>
    Friend HmCode As String

    ''' <summary>
    ''' WJ is the patient record. An empty Chart disables saving and printing, and Chart, BirthDay,
    ''' Jumin and Wj9 feed the strings and the irinfo key.
    ''' </summary>
    Friend WJ As wjtRecord
    ''' <summary>
    ''' irR supplies URL_ActiveX for registration and URL_Form for the printable report. A blank
    ''' URL_ActiveX shows lbSub and the local batch button instead.
    ''' </summary>
    Friend irR As IRSettingRecord


    ''' <summary>
    ''' Set only after LoadWebBr finishes, so Btn_Click and Save ignore any clicks raised while the
    ''' form is still loading.
    ''' </summary>
    Private FormLoadChk As Boolean = False
    Private Sub frmIRBasic_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call LoadWebBr()

        FormLoadChk = True
    End Sub

    ''' <summary>
    ''' Disposing here releases both browser controls as soon as the form closes.
    ''' </summary>
    Private Sub frmIRBasic_FormClosed(sender As Object, e As EventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frmIRBasic_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        lbSub.Focus()
    End Sub
    ''' <summary>
    ''' One handler serves all four buttons and picks the action by comparing the sender's Name.
    ''' This works late-bound because Option Strict is Off.
    ''' </summary>
    Private Sub Btn_Click(sender As Object, e As EventArgs) Handles btnPrint.Click, btnExit.Click, btnSave.Click, btnLocal.Click
        If FormLoadChk = False Then Exit Sub
        Select Case sender.name
            Case btnLocal.Name
                Call LoadLocal()
            Case btnExit.Name
                Call TheEnd()
            Case btnPrint.Name
                Call Print()
            Case btnSave.Name
                Call Save()
        End Select
    End Sub

    ''' <summary>
    ''' Drives the registration exchange in two stages keyed on the loaded URL: the login page is
    ''' filled and submitted, and the result page is read back. Any other page falls through without
    ''' action.
    ''' </summary>
    Private Sub WebBr_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBr.DocumentCompleted
        Dim UsrInf As String
        Dim VcnInf As String
        Dim Stat As Integer

        If InStr(1, e.Url.ToString, "http", CompareMethod.Text) = 0 Then Exit Sub           'Word 문서를 출력할 경우 아무것도 발생시키지 않음
        If InStr(1, e.Url.ToString, "/index_ocs.jsp", CompareMethod.Text) > 0 Then
            Call JSFSetLogInf(sender, "inID", IRID)            'ID값 입력 : inID
            Call JSFSetLogInf(sender, "inPWD", IRPW)           'PWD값 입력 : inPWD
            Call JSFSetLogInf(sender, "inUsrInf", modIR.GetUsrInf(WJ, Saup, Jinchal, Ymd))      '사용자 정보값 입력 : inUsrInf
            Call JSFSetLogInf(sender, "inVcnInf", Me.GetVcnInf)             '접종에 관한 정보값 입력 : inVcnInf
            Call DoHTMLScript(sender, "fOcsLoad", Nothing)                           '입력후 로그인 Submmit
        ElseIf InStr(1, e.Url.ToString, "/blank.jsp", CompareMethod.Text) > 0 Then      ' 서버에 처리후 해당 사용자 및 접종정보를 웹에서 가지고 온다
            ' The value attribute is a string that is converted implicitly to Integer, so a
            ' non-numeric value throws. Any status other than 1, including 0, leaves the database
            ' untouched.
            Stat = WebBr.Document.GetElementById("otstat").GetAttribute("value") ' : 처리결과 코드값 : outstat
            If Stat = 0 Then
            ElseIf Stat = 1 Then                             '처리코드값이 1이면 성공
                UsrInf = WebBr.Document.GetElementById("otusrinf").GetAttribute("value")    ' : 사용자 정보값 : outUsrInf
                VcnInf = WebBr.Document.GetElementById("otvcninf").GetAttribute("value")    ' : 접종 정보값 : outVcnInf
                Call Me.UpdateUsrVcnInf(UsrInf, VcnInf)
            End If
        End If
    End Sub

    ''' <summary>
    ''' InStr returns a position, and any non-zero position counts as True, so the fields are filled
    ''' and login clicked only when the report site's login page has loaded.
    ''' </summary>
    Private Sub WebBrReport_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrReport.DocumentCompleted
        If InStr(1, e.Url.ToString, "ocslogin.asp") Then
            WebBrReport.Document.GetElementById("id").SetAttribute("value", IRID)
            WebBrReport.Document.GetElementById("Pwd").SetAttribute("value", IRPW)
            WebBrReport.Document.GetElementById("login").InvokeMember("click")
        End If
    End Sub

    Private Sub LoadLocal()
        ' Hands the same patient, visit and site values to frmIRBatch and shows it modelessly
        ' before this form closes.
        Dim frm = New frmIRBatch(WJ, Jinchal, Ymd, Saup)
        frm.Show()
        Call TheEnd()
    End Sub

    Private Sub LoadWebBr()
        ' Both browsers start on about:blank, so each holds a document before any real page is
        ' requested; only WebBr is shown at first.
        WebBr.Visible = True
        WebBr.Navigate("about:blank")

        WebBrReport.Visible = False
        WebBrReport.Navigate("about:blank")

        WebBr.Dock = DockStyle.Fill
        ' lbSub and btnLocal appear only when no registration URL is configured, offering the
        ' local batch form as the alternative.
        lbSub.Visible = (Trim(irR.URL_ActiveX) = "")
        btnLocal.Visible = lbSub.Visible

        ' Without a chart number there is no patient to register, so Save and Print stay disabled
        ' and no page is loaded.
        If WJ.Chart <> "" Then
            btnSave.Enabled = True
            btnPrint.Enabled = True
            If irR.URL_ActiveX <> "" Then WebBr.Navigate(irR.URL_ActiveX)
        Else
            btnSave.Enabled = False
            btnPrint.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the pipe-delimited vaccination string sent as inVcnInf. Fields are appended in a
    ''' fixed order and an empty field is written as a bare "|", so inserting or dropping one shifts
    ''' every later position.
    ''' </summary>
    Private Function GetVcnInf() As String
        Dim sSql As String
        Dim VcnInf As String = ""
        Dim pSujumin As String = Nothing
        Dim pGubun As String = Nothing
        Dim pHJumin As String = Nothing
        Dim Gubun As String = Nothing
        Dim suJumin As String = Nothing
        Dim vCodeF As String

        Dim DtR As DataTable
        Dim iAge As Integer
        Dim iMonth As Integer

        Dim iCount As Integer
        Dim vHJumin As String

        ''추가2017-07-27 치과 추가요청
        ''                        전화번호,주소, 직업=>13 시작만 입력
        If Strings.Left(Trim(HmCode), 2) <> "13" Then
            ' Example: an HmCode of "1301" skips these 34 empty fields, while "2201" gets them.
            For iCount = 1 To 34
                VcnInf = VcnInf & "|"
            Next
        End If

        Call BaseInfoSet1(WJ, pSujumin, pGubun, pHJumin, suJumin, Gubun, "", VcnInf, Saup)

        ' Only one irlotno row for YsCode is read. If none exists, everything built so far is
        ' discarded and the result is just 34 empty fields.
        sSql = " SELECT * FROM irlotno WHERE usrcode = '" & SqlEsc(YsCode) & "' LIMIT 1 "
        DtR = My_SELECT(myCon, sSql, WSREC.DBDir)
        If DtR.Rows.Count = 0 Then
            VcnInf = ""
            For iCount = 1 To 34
                VcnInf = VcnInf & "|"
            Next
        Else

            ' Appending "" turns a DBNull column into an empty string before Trim.
            vCodeF = Trim(DtR.Rows(0).Item("Vcncode") & "")
            VcnInf = VcnInf & Ps(Trim(vCodeF))          '접종코드
            VcnInf = VcnInf & Ps(Trim(Chasu))          '차수
            VcnInf = VcnInf & Ps(Trim(Ymd))           '접종일
            VcnInf = VcnInf & Ps(Trim(WKSREC(Saup).SangHo))           '상호
            VcnInf = VcnInf & Ps(Trim(Replace(WKSREC(Saup).PostNo, "-", "")))           '우편번호
            VcnInf = VcnInf & Ps(Trim(DtR.Rows(0).Item("lotno") & ""))           '사용LOT번호
            VcnInf = VcnInf & Ps(Trim(DtR.Rows(0).Item("lopperid") & ""))           '가격조사번호
            VcnInf = VcnInf & Ps(Trim(DtR.Rows(0).Item("vacode") & ""))           '백신제품코드 요기
            VcnInf = VcnInf & Ps(Trim(DtR.Rows(0).Item("vaname") & ""))           '백신제품명
            VcnInf = VcnInf & Ps(Trim(DtR.Rows(0).Item("vendorcode") & ""))           '공급업체코드
            VcnInf = VcnInf & Ps(Trim(DtR.Rows(0).Item("vendorname") & ""))           '공급업체명
            VcnInf = VcnInf & Ps(Trim(DtR.Rows(0).Item("unit") & ""))           '단위
            DtR = Nothing

            ' When the lot row has no vaccination code, the code comes from kt_kita for HmCode and
            ' the seven lot and vendor fields are sent empty. If HmCode is empty or not found in
            ' kt, no block is appended here at all.
            If vCodeF = "" Then
                '등록되어 있는 백신코드를 이용해서 재매칭
                If HmCode <> "" Then
                    sSql = " SELECT * FROM kt WHERE kt_code = '" & SqlEsc(HmCode) & "' "
                    DtR = My_SELECT(myCon, sSql, WSREC.DBDir)
                    If DtR.Rows.Count > 0 Then
                        vCodeF = Trim(DtR.Rows(0).Item("kt_kita") & "")
                        VcnInf = VcnInf & Ps(vCodeF & "")          '접종코드
                        VcnInf = VcnInf & Ps(Chasu & "")          '차수
                        VcnInf = VcnInf & Ps(Ymd & "")           '접종일
                        VcnInf = VcnInf & Ps(WKSREC(Saup).SangHo & "")           '상호
                        VcnInf = VcnInf & Ps(Replace(WKSREC(Saup).PostNo, "-", "")) '우편번호
                        VcnInf = VcnInf & "|"
                        VcnInf = VcnInf & "|"
                        VcnInf = VcnInf & "|"
                        VcnInf = VcnInf & "|"
                        VcnInf = VcnInf & "|"
                        VcnInf = VcnInf & "|"
                        VcnInf = VcnInf & "|"

                    End If
                    DtR = Nothing
                End If

            Else
                ' When the lot row does carry a code, a second block follows with the code and lot
                ' fields empty. vCodeF is cleared, so the vaccination-code field in the tail is
                ' written empty too.
                vCodeF = ""
                VcnInf = VcnInf & "|"
                VcnInf = VcnInf & Ps(Trim(Chasu))          '차수
                VcnInf = VcnInf & Ps(Trim(Ymd))           '접종일
                VcnInf = VcnInf & Ps(Trim(WKSREC(Saup).SangHo))           '상호
                VcnInf = VcnInf & Ps(Replace(WKSREC(Saup).PostNo, "-", ""))           '우편번호
                VcnInf = VcnInf & "|"                                                     '사용LOT번호
                VcnInf = VcnInf & "|"           '가격조사번호
                VcnInf = VcnInf & "|"           '백신제품코드 요기
                VcnInf = VcnInf & "|"           '백신제품명
                VcnInf = VcnInf & "|"           '공급업체코드
                VcnInf = VcnInf & "|"           '공급업체명
                VcnInf = VcnInf & "|"           '단위
            End If

            VcnInf = VcnInf & "|"                                                     '상세번호
            VcnInf = VcnInf & "|"                                                     '회수
            VcnInf = VcnInf & Ps(Trim(Ilto))                                        '용량
            ' AgeCalculate's result is read by position: the first three characters are years and
            ' the next two are months. For example, a result beginning "00507" gives age 5 and 7
            ' months; Val yields 0 for non-numeric text.
            iAge = Val(Strings.Left(modCommon.AgeCalculate(Ymd, WJ.BirthDay), 3))           '나이
            iMonth = Val(Mid(modCommon.AgeCalculate(Ymd, WJ.BirthDay), 4, 2))       '개월수
            VcnInf = VcnInf & Ps(Trim(iAge & ""))          '나이
            VcnInf = VcnInf & Ps(Trim(iMonth & ""))                                        '개월수
            ' The injection-site field is always sent as 0.
            VcnInf = VcnInf & Ps(Trim(0 & ""))          '접종부위

            Call BaseInfoSet2(VcnInf, Jinchal, Ymd)

            ' The previous sequence and insurance number from BaseInfoSet1 take precedence; WJ.Wj9
            ' is the fallback for the insurance number.
            If pGubun <> "" Then
                Gubun = pGubun
            End If
            If pHJumin <> "" Then
                vHJumin = pHJumin
            Else
                vHJumin = WJ.Wj9
            End If

            Call BaseInfoSet3(WJ, suJumin, Gubun, vHJumin, VcnInf)

            ' The tail repeats the institution number, code, sequence and date; the code is empty
            ' whenever vCodeF was cleared above.
            VcnInf = VcnInf & Ps(Trim(WKSREC(Saup).Yoyangno & ""))           '요양기관번호
            VcnInf = VcnInf & Ps(Trim(vCodeF & ""))           '접종코드
            VcnInf = VcnInf & Ps(Trim(Chasu & ""))          '차수
            VcnInf = VcnInf & Ps(Trim(Ymd & ""))          '일자
            VcnInf = VcnInf & "|"          '의사면허번호
            VcnInf = VcnInf & "|"          '시도
        End If

        GetVcnInf = VcnInf
    End Function

    Private Function UpdateUsrVcnInf(UsrInf As String, VcnInf As String) As Boolean
        Dim UsrInfs() As String = Nothing
        Dim VcnInfs() As String = Nothing

        If UsrInf <> "" Then
            UsrInfs = Split(UsrInf, "|")
            If UsrInfs(28) = "0" Then
            End If
        End If

        If VcnInf <> "" Then
            VcnInfs = Split(VcnInf, "|")
            If CDbl(VcnInfs(34)) = 0 Then

                Select Case VcnInfs(0)
                    Case "I", "U"
                        Call Me.SaveUsrData(UsrInfs, VcnInfs, "I")
                        modCommon.Msg("예방접종 등록이 완료되었습니다.", MessageBoxButtons.OK, 1, "")
                    Case "D"
                        Call Me.SaveUsrData(UsrInfs, VcnInfs, "D")
                        modCommon.Msg("예방접종 삭제가 완료되었습니다.", MessageBoxButtons.OK, 1, "")
                End Select

            End If
        End If

        UpdateUsrVcnInf = True
    End Function

    ''' <summary>
    ''' Writes one vaccination to irinfo. A 13-character field 1 identifies the person together with
    ''' the chart alone; any other length also needs fields 3 and 2 to match. For D the matching row
    ''' with the same vcncode and vdate is deleted; otherwise a row count decides between UPDATE and
    ''' REPLACE INTO.
    ''' </summary>
    Private Sub SaveUsrData(ByRef UsrInfs() As String, ByRef VcnInfs() As String, Gubun As String)
        Dim sSql As String = " SELECT count(*) as 'iCount' FROM irinfo "
        Dim sWhere As String
        Dim DtR As DataTable
        If Len(UsrInfs(1)) = 13 Then
            sWhere = " WHERE pperid = '" & SqlEsc(Trim(UsrInfs(1) & "")) & "' AND chart = '" & SqlEsc(Trim(WJ.Chart & "")) & "' "
        Else
            sWhere = " WHERE pperid = '" & SqlEsc(Trim(UsrInfs(1) & "")) & "' AND hperid = '" & SqlEsc(Trim(UsrInfs(3) & "")) & "' AND babygubun = '" & SqlEsc(Trim(UsrInfs(2) & "")) & "' "
            sWhere = sWhere & " AND chart = '" & SqlEsc(Trim(WJ.Chart & "")) & "' "
        End If
        ' A D answer removes that vaccination's row.
        If Gubun = "D" Then
            ' vcncode and vdate go in as MySQL parameters, so only sWhere relies on SqlEsc in this
            ' statement.
            Call My_EXECUTE(myCon, " DELETE FROM irinfo " & sWhere & " AND vcncode = @vcncode AND vdate = @vdate ", WSREC.DBDir,
                            New MySql.Data.MySqlClient.MySqlParameter("@vcncode", Trim(VcnInfs(5) & "")), New MySql.Data.MySqlClient.MySqlParameter("@vdate", Trim(VcnInfs(7) & "")))
            Exit Sub
        End If
        DtR = My_SELECT(myCon, sSql & sWhere, WSREC.DBDir)

        ' The UPDATE reuses sWhere, which has no vcncode or vdate condition, so every irinfo row
        ' of this person and chart receives the new vaccination values.
        If CInt(DtR.Rows(0).Item("iCount")) > 0 Then
            sSql = " UPDATE irinfo SET "
            sSql = sSql & " chart = '" & SqlEsc(Trim(WJ.Chart & "")) & "' "                  '기호/번호
            sSql = sSql & " ,Pperid = '" & SqlEsc(Trim(UsrInfs(1) & "")) & "' "              '주민번호
            sSql = sSql & " ,PName = '" & SqlEsc(Trim(UsrInfs(6) & "")) & "' "               '환자명
            sSql = sSql & " ,Hperid = '" & SqlEsc(Trim(UsrInfs(3) & "")) & "' "                '접종자(환자)주민번호
            sSql = sSql & " ,hname = '" & SqlEsc(Trim(UsrInfs(7) & "")) & "' "               '성명
            sSql = sSql & " ,rela = '" & SqlEsc(Trim(UsrInfs(16) & "")) & "' "               ''피보험자와의 관계
            sSql = sSql & " ,ptelno1 = '" & SqlEsc(Trim(UsrInfs(8) & "")) & "' "               '전화번호1
            sSql = sSql & " ,ptelno2 = '" & SqlEsc(Trim(UsrInfs(9) & "")) & "' "               '전화번호2
            sSql = sSql & " ,ptelno3 = '" & SqlEsc(Trim(UsrInfs(10) & "")) & "' "               '전화번호3
            sSql = sSql & " ,plno = '" & SqlEsc(Trim(UsrInfs(14) & "")) & "' "               '우편번호
            sSql = sSql & " ,padd1 = '" & SqlEsc(Trim(UsrInfs(24) & "")) & "' "               '주소1
            sSql = sSql & " ,padd2 = '" & SqlEsc(Trim(UsrInfs(15) & "")) & "' "               '주소2
            sSql = sSql & " ,email = '" & SqlEsc(Trim(UsrInfs(17) & "")) & "' "               'EMAIL
            sSql = sSql & " ,write_gcode = '" & SqlEsc(Trim(UsrInfs(4) & "")) & "' "               '공란
            sSql = sSql & " ,Mphone1 = '" & SqlEsc(Trim(UsrInfs(11) & "")) & "' "               '핸드폰1
            sSql = sSql & " ,MPhone2 = '" & SqlEsc(Trim(UsrInfs(12) & "")) & "' "               '핸드폰2
            sSql = sSql & " ,MPhone3 = '" & SqlEsc(Trim(UsrInfs(13) & "")) & "' "               '핸드폰3
            sSql = sSql & " ,Hospi_name = '" & SqlEsc(Trim(UsrInfs(5) & "")) & "' "               '기관명
            sSql = sSql & " ,Babygubun = '" & SqlEsc(Trim(UsrInfs(2) & "")) & "' "               '접종자 구분
            sSql = sSql & " ,Birthday = '" & SqlEsc(Trim(UsrInfs(20) & "")) & "' "               '생년월일
            sSql = sSql & " ,Last_update = '" & SqlEsc(Trim(UsrInfs(18) & "")) & "' "               '정보관리 업데이트일
            sSql = sSql & " ,Pinfousedyon = '" & SqlEsc(Trim(UsrInfs(19) & "")) & "' "               '예방접종정보 사용동의
            sSql = sSql & " ,vcncode = '" & SqlEsc(Trim(VcnInfs(5) & "")) & "' "               '접종코드
            sSql = sSql & " ,vdate = '" & SqlEsc(Trim(VcnInfs(7) & "")) & "' "               '접종일
            sSql = sSql & " ,vKind = '" & SqlEsc(Trim(VcnInfs(6) & "")) & "' "               '접종차수
            sSql = sSql & " ,VaCode = '" & SqlEsc(Trim(VcnInfs(12) & "")) & "' "               '백신제품코드
            sSql = sSql & " ,vendorcode = '" & SqlEsc(Trim(VcnInfs(14) & "")) & "' "               '공급업체코드
            sSql = sSql & " ,LotNo = '" & SqlEsc(Trim(VcnInfs(10) & "")) & "' "               '사용Lot번호
            sSql = sSql & " ,LopPerid = '" & SqlEsc(Trim(VcnInfs(11) & "")) & "' "               '가격조사번호
            sSql = sSql & " ,Aname = '" & SqlEsc(Trim(VcnInfs(23) & "")) & "' "               '투여부위
            sSql = sSql & " ,Amethod = '" & SqlEsc(Trim(VcnInfs(17) & "")) & "' "               '투여기법
            sSql = sSql & " ,Apart = '" & SqlEsc(Trim(VcnInfs(18) & "")) & "' "               '약물용량단위
            sSql = sSql & " ,Volumn = '" & SqlEsc(Trim(VcnInfs(19) & "")) & "' "               '약물용량
            sSql = sSql & " ,P_age = '" & SqlEsc(Trim(VcnInfs(20) & "")) & "' "               '접종시 나이
            sSql = sSql & " ,P_month = '" & SqlEsc(Trim(VcnInfs(21) & "")) & "' "               '접종시 개월수
            sSql = sSql & " ,Doctor_name = '" & SqlEsc(Trim(VcnInfs(24) & "")) & "' "               '의사면허번호
            sSql = sSql & " ,Billyon = '" & SqlEsc(Trim(VcnInfs(22) & "")) & "' "               '영수증출력 유무
            sSql = sSql & " ,vaname = '" & SqlEsc(Trim(VcnInfs(13) & "")) & "' "               '백신제품명
            sSql = sSql & " ,vendorname = '" & SqlEsc(Trim(VcnInfs(15) & "")) & "' "               '공급업체명
            sSql = sSql & " ,unit = '" & SqlEsc(Trim(VcnInfs(16) & "")) & "' "               '단위
            ' sendyon is always written as Y for rows saved from a service reply.
            sSql = sSql & " ,sendyon = '" & Trim("Y") & "' "               '전송여부
            sSql = sSql & " ,revcnyon = '" & SqlEsc(Trim(VcnInfs(33) & "")) & "' "               '접종취소사유구분

            ' When positions 8 to 12 of WJ.Jumin read 00000, the received identifiers are also
            ' stored in the prev_ columns, both here and in the insert below.
            If Trim(Mid(WJ.Jumin, 8, 5)) = "00000" Then
                sSql = sSql & " ,prev_pperid = '" & SqlEsc(Trim(UsrInfs(1) & "")) & "' "               '이전주민번호
                sSql = sSql & " ,prev_babygubun = '" & SqlEsc(Trim(UsrInfs(2) & "")) & "' "               '이전접종자구분
                sSql = sSql & " ,prev_hperid = '" & SqlEsc(Trim(UsrInfs(3) & "")) & "' "               '이전접종자주민번호

            End If
            sSql = sSql & sWhere
        Else
            ' REPLACE INTO makes MySQL delete any existing row with the same primary or unique key
            ' before inserting, instead of failing on the duplicate. Unlike the update, the insert
            ' also sets jdate and jinchal from Ymd and Jinchal.
            sSql = " REPLACE INTO irinfo( "
            sSql = sSql & " chart, jdate, jinchal, Pperid, pname, hperid, hname, rela, ptelno1, ptelno2, ptelno3, plno, padd1, padd2, email, write_gcode, "
            sSql = sSql & " mphone1, mphone2, mphone3, Hospi_name, babygubun, birthday, last_update, pinfousedyon, vcnCode, vDate, vKind, vaCode, vendorCode, "
            sSql = sSql & " lotNo, lopPerid, aName, aMethod, aPart, Volumn, p_Age, p_Month, Doctor_name, BillYon, vaName, VendorName, Unit, sendYon, revcnyon "
            If Trim(Mid(WJ.Jumin, 8, 5)) = "00000" Then
                sSql = sSql & " ,prev_pperid, prev_babygubun, prev_hperid "
            End If

            ' The values below must stay in the same order and count as the column list above,
            ' including the three optional prev_ values.
            sSql = sSql & " ) VALUES ( "

            sSql = sSql & " '" & SqlEsc(Trim(WJ.Chart)) & "', '" & SqlEsc(Trim(Ymd)) & "', '" & SqlEsc(Trim(Jinchal)) & "', '" & SqlEsc(Trim(UsrInfs(1))) & "', '" & SqlEsc(Trim(UsrInfs(6))) & "', "
            sSql = sSql & " '" & SqlEsc(Trim(UsrInfs(3))) & "', '" & SqlEsc(Trim(UsrInfs(7))) & "', '" & SqlEsc(Trim(UsrInfs(16))) & "', '" & SqlEsc(Trim(UsrInfs(8))) & "', '" & SqlEsc(Trim(UsrInfs(9))) & "', "
            sSql = sSql & " '" & SqlEsc(Trim(UsrInfs(10))) & "', '" & SqlEsc(Trim(UsrInfs(14))) & "', '" & SqlEsc(Trim(UsrInfs(24))) & "', '" & SqlEsc(Trim(UsrInfs(15))) & "', '" & SqlEsc(Trim(UsrInfs(17))) & "', "
            sSql = sSql & " '" & SqlEsc(Trim(UsrInfs(4))) & "', '" & SqlEsc(Trim(UsrInfs(11))) & "', '" & SqlEsc(Trim(UsrInfs(12))) & "', '" & SqlEsc(Trim(UsrInfs(13))) & "', '" & SqlEsc(Trim(UsrInfs(5))) & "', "
            sSql = sSql & " '" & SqlEsc(Trim(UsrInfs(2))) & "', '" & SqlEsc(Trim(UsrInfs(20))) & "', '" & SqlEsc(Trim(UsrInfs(18))) & "', '" & SqlEsc(Trim(UsrInfs(19))) & "', '" & SqlEsc(Trim(VcnInfs(5))) & "', "
            sSql = sSql & " '" & SqlEsc(Trim(VcnInfs(7))) & "', '" & SqlEsc(Trim(VcnInfs(6))) & "', '" & SqlEsc(Trim(VcnInfs(12))) & "', '" & SqlEsc(Trim(VcnInfs(14))) & "', '" & SqlEsc(Trim(VcnInfs(10))) & "', "
            sSql = sSql & " '" & SqlEsc(Trim(VcnInfs(11))) & "', '" & SqlEsc(Trim(VcnInfs(23))) & "', '" & SqlEsc(Trim(VcnInfs(17))) & "', '" & SqlEsc(Trim(VcnInfs(18))) & "', '" & SqlEsc(Trim(VcnInfs(19))) & "', "
            sSql = sSql & " '" & SqlEsc(Trim(VcnInfs(20))) & "', '" & SqlEsc(Trim(VcnInfs(21))) & "', '" & SqlEsc(Trim(VcnInfs(24))) & "', '" & SqlEsc(Trim(VcnInfs(22))) & "', '" & SqlEsc(Trim(VcnInfs(13))) & "', "
            sSql = sSql & " '" & SqlEsc(Trim(VcnInfs(15))) & "', '" & SqlEsc(Trim(VcnInfs(16))) & "', '" & Trim("Y") & "', '" & SqlEsc(Trim(VcnInfs(33))) & "' "                 '공급업체명
            If Trim(Mid(WJ.Jumin, 8, 5)) = "00000" Then
                sSql = sSql & " , '" & SqlEsc(Trim(UsrInfs(1))) & "', '" & SqlEsc(Trim(UsrInfs(2))) & "', '" & SqlEsc(Trim(UsrInfs(3))) & "' "
            End If
            sSql = sSql & " )"
        End If

        Call My_EXECUTE(myCon, sSql, WSREC.DBDir)
    End Sub

    ''' <summary>
    ''' Escapes a value for embedding between single quotes; appending "" first turns Nothing into
    ''' an empty string.
    ''' </summary>
    Private Function SqlEsc(ByVal Value As String) As String
        Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(Value & "")
    End Function

    ''' <summary>
    ''' Reloading the registration URL replays the whole login and submit sequence in
    ''' WebBr_DocumentCompleted, which sends a freshly built vaccination string.
    ''' </summary>
    Private Sub Save()
        If FormLoadChk = False Then Exit Sub
        WebBr.Visible = True
        WebBrReport.Visible = False
        If WJ.Chart <> "" Then
            If Trim(irR.URL_ActiveX) <> "" Then
                WebBr.Navigate(Trim(irR.URL_ActiveX))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the report browser in place of the registration one. about:blank is loaded first, so
    ''' with no URL_Form configured the report area stays empty instead of showing an earlier page.
    ''' </summary>
    Private Sub Print()
        WebBr.Visible = False
        WebBrReport.Visible = True
        WebBrReport.Dock = DockStyle.Fill
        WebBrReport.Navigate("about:blank")
        If Trim(irR.URL_Form) <> "" Then WebBrReport.Navigate(Trim(irR.URL_Form))
    End Sub
    ''' <summary>
    ''' Only the visible browser is stopped, since Save and Print each leave exactly one of them
    ''' visible. Closing then triggers Dispose in FormClosed.
    ''' </summary>
    Private Sub TheEnd()
        If WebBr.Visible Then
            WebBr.Stop()
        Else
            WebBrReport.Stop()
        End If
        Me.Close()
    End Sub


End Class
