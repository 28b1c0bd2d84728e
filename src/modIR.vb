' Builds SQL statement text, calls script functions in a hosted WebBrowser page, and assembles a
' pipe-delimited record for one examinee. GetUsrInf drives the record: BaseInfoSet1 starts it with
' the mode letter "I" and the ID fields, querying irinfo for earlier values. GetUsrInf then
' appends name, phone, address and date fields, BaseInfoSet2 adds the doctor name that DoctorName
' looks up, and BaseInfoSet3 repeats the ID fields before the age flag from NoinCheck. Fields
' after the leading "I" get their "|" from Ps, so the order of these calls is the record layout.
' Lookups go through My_SELECT on the shared myCon with WSREC.DBDir, and string inputs are escaped
' with MySqlHelper.EscapeString.
Imports MySql.Data.MySqlClient
Imports pelnodexModCommon.modCommon
Imports pelnodexCalculateStructure
Module modIR
    Structure IRSettingRecord
        Dim ID As String
        Dim Pwd As String
        Dim URL_ActiveX As String
        Dim URL_Batch As String
        Dim URL_Form As String
        Dim URL_LOT As String
    End Structure
    ''' <summary>
    ''' Short-named wrappers that pass their arguments unchanged to MakeSelectQry and MakeInsertQry.
    ''' </summary>
    Friend Function MakSelQry(ByVal astrFields, ByVal astrTblName, ByVal astrWhere, ByVal astrOrderby, ByVal astrGroupby)
        MakSelQry = MakeSelectQry(astrFields, astrTblName, astrWhere, astrOrderby, astrGroupby)
    End Function
    Friend Function MakInsQry(ByVal astrTblName, ByVal astrFields, ByVal astrValues, ByVal aFlagisValueSQL)
        MakInsQry = MakeInsertQry(astrTblName, astrFields, astrValues, aFlagisValueSQL)
    End Function
    ''' <summary>
    ''' Appends a clause only when its argument is non-empty, and GROUP BY always comes before ORDER
    ''' BY even though the parameters list order-by first. For example, ("a", "t", "x=1", "", "")
    ''' gives "SELECT a FROM t WHERE x=1". Arguments are inserted verbatim, so any quoting or
    ''' escaping must already be in them.
    ''' </summary>
    Friend Function MakeSelectQry(ByVal astrFields, ByVal astrTblName, ByVal astrWhere, ByVal astrOrderby, ByVal astrGroupby)
        Dim strResult As String
        strResult = "SELECT " & astrFields & " FROM " & astrTblName
        If astrWhere <> "" Then strResult = strResult & " WHERE " & astrWhere
        If astrGroupby <> "" Then strResult = strResult & " GROUP BY " & astrGroupby
        If astrOrderby <> "" Then strResult = strResult & " ORDER BY " & astrOrderby
        MakeSelectQry = strResult
    End Function
    Friend Function MakeInsertQry(ByVal astrTblName, ByVal astrFields, ByVal astrValues, ByVal aFlagisValueSQL)
        Dim strResult As String
        strResult = "INSERT INTO " & astrTblName & " (" & astrFields & ") "
        ' When the flag is True, VALUES is left out, so astrValues is treated as a query. ("t",
        ' "a", "SELECT a FROM s", True) gives "INSERT INTO t (a) (SELECT a FROM s)".
        If aFlagisValueSQL <> True Then
            strResult = strResult & "VALUES "
        End If
        strResult = strResult & "(" & astrValues & ")"
        MakeInsertQry = strResult
    End Function
    Friend Function MakeUpdateQry(ByVal astrTblName, ByVal astrSetValues, ByVal astrWhere)
        Dim strResult As String
        strResult = "UPDATE " & astrTblName & " SET " & astrSetValues
        If astrWhere <> "" Then strResult = strResult & " WHERE " & astrWhere
        MakeUpdateQry = strResult
    End Function
    ''' <summary>
    ''' Turns Nothing into an empty string; any other value comes back unchanged.
    ''' </summary>
    Friend Function CKV(ByVal aValue)
        If aValue Is Nothing Then aValue = ""
        CKV = aValue
    End Function
    ''' <summary>
    ''' Prefixes the field separator, so every field added with it starts a new "|" field.
    ''' </summary>
    Friend Function Ps(ByVal Str As String) As String
        Return "|" & Str
    End Function
    ''' <summary>
    ''' Calls the page's fSetLogInf script with Key and Str, sending an empty string when Str is
    ''' omitted.
    ''' </summary>
    Friend Sub JSFSetLogInf(ByVal WBR As WebBrowser, ByVal Key As String, Optional ByVal Str As String = "")
        DoHTMLScript(WBR, "fSetLogInf", New Object() {Key, Str})
    End Sub
    ''' <summary>
    ''' The single-argument InvokeScript is used when there are no arguments. Any error from the
    ''' call resumes at the next line, so the sub returns without reporting it.
    ''' </summary>
    Friend Sub DoHTMLScript(ByVal WBR As WebBrowser, ByVal Func As String, Optional ByVal Val() As Object = Nothing)
        On Error GoTo Err
        If Val Is Nothing Then
            WBR.Document.InvokeScript(Func)
        Else
            WBR.Document.InvokeScript(Func, Val)
        End If
        Exit Sub
Err:
        Resume Next
    End Sub
    Private Function RB(ByVal Data As String) As String
        Return "(" & Data & ")"
    End Function
    Private Function CS(ByVal Data As String) As String
        Return "," & Data
    End Function
    Private Function QM(ByVal Data As String) As String
        Return "'" & Data & "'"
    End Function
    Public Function GetUsrInf(ByVal WJ As clsCalculateStructure.wjtRecord, ByVal Saup As String, ByVal Jinchal As String, ByVal Ymd As String) As String
        Dim suJumin As String = Nothing, pHJumin As String = Nothing, Gubun As String = Nothing, Relation As String = Nothing, vHJumin As String, SndDat As String = Nothing, _
            pSujumin As String = Nothing, pGubun As String = Nothing, R_Str() As String = Nothing

        ' Sets SndDat to "I" plus the ID fields and the institution number. It also fills pGubun
        ' and pHJumin, which override Gubun and the insurance number further down.
        Call BaseInfoSet1(WJ, pSujumin, pGubun, pHJumin, suJumin, Gubun, Relation, SndDat, Saup)   '기본 정보 First

        SndDat = SndDat & Ps(Trim(WKSREC(Saup).SangHo & ""))  '사업장명
        SndDat = SndDat & Ps(Trim(WJ.Suname & ""))            '수검자명
        SndDat = SndDat & Ps(Trim(WJ.Wj10 & ""))              '성별

        ' Phone numbers always take three fields. A blank number gives three empty fields, so the
        ' positions of later fields do not shift.
        If WJ.Tel <> "" Then                                  '자택전화번호
            ' Missing parts are sent empty, and parts after the third are dropped.
            R_Str = Split(WJ.Tel, "-") : ReDim Preserve R_Str(2)
            SndDat = SndDat & Ps(Trim(R_Str(0) & ""))
            SndDat = SndDat & Ps(Trim(R_Str(1) & ""))
            SndDat = SndDat & Ps(Trim(R_Str(2) & ""))
        Else
            SndDat = SndDat & Ps("")
            SndDat = SndDat & Ps("")
            SndDat = SndDat & Ps("")
        End If

        If WJ.hpTel <> "" Then                                '휴대폰번호
            R_Str = Split(WJ.hpTel, "-") : ReDim Preserve R_Str(2)
            SndDat = SndDat & Ps(Trim(R_Str(0) & ""))
            SndDat = SndDat & Ps(Trim(R_Str(1) & ""))
            SndDat = SndDat & Ps(Trim(R_Str(2) & ""))
        Else
            SndDat = SndDat & Ps("")
            SndDat = SndDat & Ps("")
            SndDat = SndDat & Ps("")
        End If

        ' Dashes are removed from the postal code, so "123-456" is sent as "123456".
        SndDat = SndDat & Ps(Trim(Replace(WJ.Post, "-", "")))  '주소(우편번호)
        SndDat = SndDat & Ps(Trim(WJ.Bunji & ""))              '주소번지
        SndDat = SndDat & Ps(Trim(Relation & ""))
        SndDat = SndDat & Ps(Trim(WJ.Email & ""))              '이메일
        SndDat = SndDat & Ps(Trim(WJ.Lymd & ""))               '최종검진일
        SndDat = SndDat & Ps(Trim("N"))                        '장애구분
        SndDat = SndDat & Ps(Trim(WJ.BirthDay & ""))           '생년월일

        ' Adds the doctor name twice, followed by the assistant name.
        BaseInfoSet2(SndDat, Jinchal, Ymd)

        SndDat = SndDat & Ps(Trim(WJ.juso & ""))               '주소

        ' A previous-visit value from irinfo, when present, replaces the Gubun derived from
        ' WJ.Jumin.
        If pGubun <> "" Then
            Gubun = Trim(pGubun & "")
        Else
            Gubun = Trim(Gubun & "")
        End If

        ' Without a previous insurance number, WJ.Wj9 is used with its dashes removed.
        If pHJumin <> "" Then                                 '건강보험증번호
            vHJumin = Trim(pHJumin & "")
        Else
            vHJumin = Trim(Replace(WJ.Wj9, "-", "") & "")
        End If

        BaseInfoSet3(WJ, suJumin, Gubun, vHJumin, SndDat)

        ' The bare "|" plus the one Ps adds next leaves an empty field just before the age flag.
        SndDat = SndDat & "|"

        SndDat = SndDat & Ps(NoinCheck(Trim(WJ.Jumin), Ymd))

        GetUsrInf = SndDat
    End Function
    ''' <summary>
    ''' Returns "Y" when the year difference is at least 65. Only the years are compared, so the
    ''' birthday within the year is ignored, and any non-numeric Jumin gives "N".
    ''' </summary>
    Private Function NoinCheck(ByVal Jumin As String, ByVal Ymd As String) As String
        Dim CheckYear As String, BirthYear As String, BirthSignNumber As String, Age As Integer

        If IsNumeric(Jumin) = False Then Return "N"

        CheckYear = Left(Ymd, 4)    'yyyy

        ' The seventh character picks the century. For example, with Ymd "20240315" and a Jumin
        ' starting "59" with seventh character "1", the Case Else branch gives 1959, an age of 65,
        ' and "Y".
        BirthSignNumber = Mid(Jumin, 7, 1)
        BirthYear = Left(Jumin, 2)

        Select Case Trim(BirthSignNumber)
            Case "0", "9" '1800년대 
                BirthYear = "18" & BirthYear
            Case "3", "4" '2000년대 출생
                BirthYear = "20" & BirthYear
            Case "5", "6", "7", "8" '1900년대 외국인 포함
                If Trim(BirthYear) <= Mid(Ymd, 3, 4) Then
                    BirthYear = "20" & BirthYear
                Else
                    BirthYear = "19" & BirthYear
                End If
            Case Else    '1900년대
                BirthYear = "19" & BirthYear
        End Select

        Age = CInt(CheckYear) - CInt(BirthYear)

        If Age >= 65 Then
            NoinCheck = "Y"
        Else
            NoinCheck = "N"
        End If

    End Function

    Private Function PTResult(ByVal Post As String) As String
        Dim SQL As String, DT As DataTable

        ' Returns the trimmed pt_myung of the first row matching the postal code, or "" when there
        ' is none.
        SQL = " SELECT pt_myung FROM pt WHERE pt_post='" & MySqlHelper.EscapeString(Post & "") & "' "
        DT = My_SELECT(myCon, SQL, WSREC.DBDir)

        If DT.Rows.Count = 0 Then
            PTResult = ""
        Else
            PTResult = Trim(DT.Rows(0).Item("pt_myung") & "")
        End If

    End Function
    ''' <summary>
    ''' Matches the doctor code when doctor_ymd is on or before Ymd and either doctor_jungji is
    ''' empty or falls on or after Ymd. The row with the latest doctor_ymd wins, and "" means no
    ''' match. These are string comparisons, so Ymd must use the same format as the stored values.
    ''' </summary>
    Friend Function DoctorName(ByVal JinChal As String, ByVal Ymd As String) As String
        Dim SQL As String, DT As DataTable

        SQL = " SELECT doctor_name FROM doctor "
        SQL = SQL & " WHERE doctor_code = '" & MySqlHelper.EscapeString(JinChal & "") & "' "
        SQL = SQL & " AND (( doctor_jungji = '' AND doctor_ymd <= '" & MySqlHelper.EscapeString(Ymd & "") & "' ) "
        SQL = SQL & " OR ( doctor_jungji <> '' AND doctor_ymd <= '" & MySqlHelper.EscapeString(Ymd & "") & "' AND doctor_jungji >= '" & MySqlHelper.EscapeString(Ymd & "") & "' )) "
        SQL = SQL & " ORDER BY doctor_ymd DESC "

        DT = My_SELECT(myCon, SQL, WSREC.DBDir)

        If DT.Rows.Count = 0 Then
            DoctorName = ""
        Else
            DoctorName = Trim(DT.Rows(0).Item("doctor_name") & "")
        End If

    End Function
    ''' <summary>
    ''' Writes its results back through the ByRef parameters and overwrites SendData, so it must run
    ''' before anything else is appended to the record.
    ''' </summary>
    Friend Sub BaseInfoSet1(ByVal WJ As clsCalculateStructure.wjtRecord, ByRef pSujumin As String, ByRef pGubun As String, ByRef pHJumin As String, _
                            ByRef suJumin As String, ByRef Gubun As String, ByRef Relation As String, ByRef SendData As String, ByVal Saup As String)
        Dim SQL As String, tRs As DataTable, Cnt As Integer
        Dim tSujumin As String = "", tGubun As String = "", tHJumin As String = ""

        SQL = "" : tRs = Nothing : Cnt = 0

        SendData = "I" '기본적으로 I(입력)

        '자녀의 경우 수정을 위한 조회(사번, 증번호)
        If Trim(Mid(WJ.Jumin, 8, 5)) <> "00000" Then
            ' Runs only when characters 8 to 12 of WJ.Jumin are not all zeros. If no irinfo row
            ' for this chart has this pperid, the previous-visit values come from the chart's
            ' earliest row by vdate.
            SQL = " SELECT count(*) as cnt FROM irinfo WHERE chart = '" & MySqlHelper.EscapeString(WJ.Chart & "") & "' AND pperid = '" & MySqlHelper.EscapeString(WJ.Jumin & "") & "' "
            tRs = My_SELECT(myCon, SQL, WSREC.DBDir)
            ' The count is read from the first row, and Cnt stays 0 when no row comes back.
            If tRs.Rows.Count > 0 Then Cnt = tRs.Rows(0).Item("cnt")
            tRs = Nothing
            If Cnt = 0 Then
                SQL = " SELECT Prev_pperid, Prev_babygubun, prev_hperid FROM irinfo WHERE chart = '" & MySqlHelper.EscapeString(WJ.Chart & "") & "' ORDER BY vdate LIMIT 1 "
                tRs = My_SELECT(myCon, SQL, WSREC.DBDir)

                If tRs.Rows.Count > 0 Then
                    If Trim(tRs.Rows(0).Item("prev_pperid") & "") <> "" Then 'id
                        pSujumin = Trim(tRs.Rows(0).Item("prev_pperid") & "")
                    Else
                        pSujumin = ""
                    End If

                    If Trim(tRs.Rows(0).Item("prev_babygubun") & "") <> "" Then
                        pGubun = Trim(tRs.Rows(0).Item("prev_babygubun") & "")
                    Else
                        pGubun = ""
                    End If

                    If Trim(tRs.Rows(0).Item("prev_hperid") & "") <> "" Then
                        pHJumin = Trim(tRs.Rows(0).Item("prev_hperid") & "")
                    Else
                        pHJumin = ""
                    End If
                End If

                tRs = Nothing
            End If
        End If

        '성별구분(부)
        If Mid(Trim(WJ.Jumin), 8, 6) = "000000" Then
            ' If characters 8 to 13 are all zeros, only the first seven characters are sent, with
            ' Gubun "1" and the mother relation.
            suJumin = Left(Trim(WJ.Jumin), 7)
            Gubun = "1"
            Relation = "모"
        ElseIf Mid(Trim(WJ.Jumin), 8, 5) = "00000" And Mid(Trim(WJ.Jumin), 13, 1) <> "0" Then
            suJumin = Left(Trim(WJ.Jumin), 7)
            Gubun = Mid(WJ.Jumin, 13, 1)
            Relation = "모"
        Else
            suJumin = WJ.Jumin
            Gubun = "1"
            Relation = "본인"
        End If

        If tSujumin <> "" Then
            SendData = SendData & Ps(Trim(tSujumin & ""))  '사번
        Else
            SendData = SendData & Ps(Trim(suJumin & ""))   '사번
        End If

        If tGubun <> "" Then
            SendData = SendData & Ps(Trim(tGubun & ""))    '순번
        Else
            SendData = SendData & Ps(Trim(Gubun & ""))     '순번
        End If

        If tHJumin <> "" Then
            SendData = SendData & Ps(Trim(tHJumin & ""))   '증번호
        Else
            SendData = SendData & Ps(Trim(Replace(WJ.Wj9, "-", "") & ""))  '증번호
        End If

        ' The care-institution number comes from the WKSREC entry selected by Saup, the same entry
        ' whose SangHo GetUsrInf sends later.
        SendData = SendData & Ps(Trim(WKSREC(Saup).Yoyangno & ""))  '요양기관번호

    End Sub

    Friend Sub BaseInfoSet2(ByRef SendData As String, ByVal Jinchal As String, ByVal Ymd As String)
        Dim DoctorNaming As String

        ' The single lookup result fills both doctor fields, so an empty result leaves both fields
        ' empty.
        DoctorNaming = DoctorName(Jinchal, Ymd)

        SendData = SendData & Ps(Trim(DoctorNaming & ""))    '검진의 1,2
        SendData = SendData & Ps(Trim(DoctorNaming & ""))
        SendData = SendData & Ps(Trim("melnono(주)"))    '검진보조원

    End Sub

    ''' <summary>
    ''' Appends the ID number, Gubun and insurance number in that order, with any dashes removed
    ''' from the insurance number.
    ''' </summary>
    Friend Sub BaseInfoSet3(ByVal WJ As clsCalculateStructure.wjtRecord, ByVal suJumin As String, ByVal Gubun As String, ByVal HJumin As String, ByRef SendData As String)

        SendData = SendData & Ps(Trim(suJumin & ""))       '주민등록번호
        SendData = SendData & Ps(Trim(Gubun & ""))   '성별구분(부)
        SendData = SendData & Ps(Trim(Replace(HJumin, "-", "") & ""))        '건강보험증번호

    End Sub

End Module
