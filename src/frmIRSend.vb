' Lists the irinfo rows not yet sent, then sends every unsent row one at a time through an
' embedded browser page and writes the page's reply back to irinfo. Connect builds the UVI queue
' of user and vaccine strings and resets uCnt, and SendData navigates to irR.URL_Batch.
' DocumentCompleted fills the page's login and data fields when ocs.jsp loads, and reads the
' result fields when blank.jsp loads. A saved reply makes it bump uCnt and call SendData again, so
' the batch moves forward only on page events and ends once uCnt passes the last index. Saved
' vaccine rows get sendyon 'Y', which drops them from later listings.
Imports pelnodexModCommon.modCommon
Imports pelnodexModComSpread.modComSpread

Public Class frmIRSend
    ''' <summary>
    ''' Holds the two request strings for one unsent irinfo row; Connect fills one per row, and uCnt
    ''' picks the one the page is sending now.
    ''' </summary>
    Private Structure UsrVcnInfo
        Dim strUsrInfo As String
        Dim strVcnInfo As String
    End Structure


    ''' <summary>
    ''' Set by the caller before the form is shown; DocumentCompleted writes these into the page's
    ''' inID and inPWD fields on each ocs.jsp load.
    ''' </summary>
    Friend IRID As String
    Friend IRPW As String
    Friend WJ As pelnodexCalculateStructure.clsCalculateStructure.wjtRecord
    ''' <summary>
    ''' Only URL_Batch is read here: SendData navigates to it for each record, and a blank value
    ''' stops the batch without any message.
    ''' </summary>
    Friend irR As modIR.IRSettingRecord
    Friend Saup As String
    Friend JinChal As String
    Friend Ymd As String

    ''' <summary>
    ''' Set at the end of Load; the click handler ignores clicks until then.
    ''' </summary>
    Private FormLoadChk As Boolean = False
    ''' <summary>
    ''' Grown one slot per row in Connect, so its upper bound is the number of unsent rows minus
    ''' one.
    ''' </summary>
    Private UVI() As UsrVcnInfo
    ''' <summary>
    ''' Index into UVI of the record being sent; Connect resets it to 0, and it advances only after
    ''' a reply is saved.
    ''' </summary>
    Private uCnt As Integer


    Public Sub New()

        InitializeComponent()
        Call SpreadSetCursor(Me)

        ' The grid starts empty; ListLoad fills it once the form loads.
        sprSend.Sheets(0).RowCount = 0
    End Sub

    Private Sub frmIRSend_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call ListLoad()

        ' Loading about:blank also fires DocumentCompleted, and the http check there turns that
        ' event into a no-op.
        webBr.Navigate("about:blank")

        FormLoadChk = True
    End Sub

    Private Sub frmIRSend_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Disposing here releases the form's controls, including the browser, as soon as the form
        ' closes.
        Dispose()
    End Sub

    Private Sub frmIRSend_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        lbSub.Focus()
    End Sub

    Private Sub frmIRSend_Click(sender As Object, e As EventArgs) Handles btnConnect.Click, btnExit.Click, Me.Click
        ' Clicks that arrive before Load has finished are dropped.
        If FormLoadChk = False Then Exit Sub

        ' Dispatch goes by control name through late binding; a click on the form itself matches
        ' neither case and does nothing.
        Select Case sender.name
            Case btnConnect.Name
                Call Connect()

            Case btnExit.Name
                Me.Close()
        End Select
    End Sub

    Private Sub sprSend_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprSend.CellClick
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

        If e.ColumnHeader = True Then
            ' A header click on the check column toggles every row; a click on any other header
            ' sorts by that column.
            If e.Column = sender.Sheets(0).Columns("C").Index Then
                Call CheckAll_SpreadHeader(sender, e)
            Else
                Call SpreadSort(sender, e)
            End If
        Else
            With sender.Sheets(0)
                If .RowCount = 0 Then Exit Sub

                If e.Column = .columns("C").index Then
                    ' Writes column 0 with the opposite of the value read from column C: True
                    ' becomes False, while False or an empty cell becomes True.
                    .Cells(e.Row, 0).Value = IIf(.Cells(e.Row, .columns("C").index).Value = True, False, True)
                End If
            End With
        End If
    End Sub

    Private Sub webBr_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles webBr.DocumentCompleted

        ' Skips non-web documents, such as the about:blank loaded at start-up.
        If InStr(1, e.Url.ToString, "http", vbTextCompare) = 0 Then Exit Sub

        ' On the input page, fill in the credentials and the current record's two strings, then
        ' run the page script fOcsLoad on them.
        If InStr(1, e.Url.ToString, "/ocs.jsp", vbTextCompare) > 0 Then
            Call JSFSetLogInf(sender, "inID", IRID)
            Call JSFSetLogInf(sender, "inPWD", IRPW)

            ' uCnt is within UVI here because SendData only navigates after checking it against
            ' the upper bound.
            Call JSFSetLogInf(sender, "inUsrInf", UVI(uCnt).strUsrInfo)
            Call JSFSetLogInf(sender, "inVcnInf", UVI(uCnt).strVcnInfo)

            Call DoHTMLScript(sender, "fOcsLoad", Nothing)

            Exit Sub
        End If

        ' On the result page, hidden fields carry the outcome of the submission.
        If InStr(1, e.Url.ToString, "blank.jsp", vbTextCompare) > 0 Then
            Dim intSTAT As Integer = 0

            ' The attribute text is converted to Integer implicitly, so a non-numeric value
            ' throws.
            intSTAT = webBr.Document.GetElementById("otstat").GetAttribute("value")

            ' Status 0, and any value other than 1, leaves uCnt unchanged and sends nothing
            ' further.
            If intSTAT = 0 Then Exit Sub

            If intSTAT = 1 Then
                Dim strUsrinf As String
                Dim strVcninf As String

                strUsrinf = webBr.Document.GetElementById("otUsrinf").GetAttribute("value")
                strVcninf = webBr.Document.GetElementById("otVcninf").GetAttribute("value")

                ' Only a successful save moves on to the next record; on failure UpdateUsrVcnInf
                ' has already shown a message and reloaded the grid, so the batch halts at the
                ' current record.
                If UpdateUsrVcnInf(strUsrinf, strVcninf) Then uCnt += 1 : Call SendData()
            End If

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Lists only rows with sendyon 'N' that join to irpckind and whose gubun is not 'D'. If
    ''' nothing matches, the grid is emptied.
    ''' </summary>
    Private Sub ListLoad()
        Dim strSQL As String
        Dim irRecords As DataTable

        ' The join needs both the vaccine code and the vkind/vcntime pair to match, so an unsent
        ' row with no matching irpckind entry is not listed.
        strSQL = " SELECT  vdate, chart, pname, pperid, babygubun, vcnname, vaname, hname, hperid " &
                 " FROM irinfo a, irpckind b "
        strSQL += " WHERE  a.vcncode = b.vcncode " &
                 " and a.vkind = b.vcntime and sendyon ='N'" &
                 " and gubun <> 'D' "

        irRecords = My_SELECT(myCon, strSQL, WSREC.DBDir)

        If irRecords.Rows.Count = 0 Then
            irRecords = Nothing
            sprSend.Sheets(0).RowCount = 0

            Exit Sub
        End If

        With sprSend.Sheets(0)
            .RowCount = irRecords.Rows.Count

            Dim intRow As Integer = 0

            ' intRow walks the grid rows in step with the DataTable rows.
            For Each dR As DataRow In irRecords.Rows
                ' Every listed row starts checked, and its DataRow is kept in the check cell's
                ' Tag.
                .Cells(intRow, .Columns("C").Index).Value = True
                .Cells(intRow, .Columns("C").Index).Tag = dR
                .Cells(intRow, .Columns("접종일자").Index).Value = Trim(dR("vdate") & "")
                .Cells(intRow, .Columns("차트번호").Index).Value = Trim(dR("chart") & "")
                .Cells(intRow, .Columns("수진자명").Index).Value = Trim(dR("pname") & "")

                ' Numeric formatting puts back leading zeros: a stored "0101013234567" becomes
                ' 101013234567 through Val and shows as "010101-3234567". An empty ID leaves the
                ' cell blank.
                If Trim(dR("pperid") & "") <> "" Then _
                .Cells(intRow, .Columns("수진자주민번호").Index).Value = Format(Val(Trim(dR("pperid") & "")), "000000-0000000")

                .Cells(intRow, .Columns("쌍둥이").Index).Value = Trim(dR("babygubun") & "")
                .Cells(intRow, .Columns("접종명").Index).Value = Trim(dR("vcnname") & "")

                .Cells(intRow, .Columns("백신명").Index).Value = Trim(dR("vaname") & "")
                .Cells(intRow, .Columns("보호자명").Index).Value = Trim(dR("hname") & "")

                If Trim(dR("hperid") & "") <> "" Then _
                .Cells(intRow, .Columns("보호자주민번호").Index).Value = Format(Val(Trim(dR("hperid") & "")), "000000-0000000")

                intRow += 1
            Next
        End With
    End Sub

    Private Sub Connect()
        Dim strSQL As String
        Dim irRecords As DataTable

        ' Reads every unsent irinfo row in chart and then vdate order. It skips the irpckind join
        ' and the gubun filter that ListLoad uses, and it does not read the grid's check column.
        strSQL = " SELECT *" &
                 " FROM  irinfo " &
                 " WHERE sendyon ='N' ORDER BY chart, Vdate "

        irRecords = My_SELECT(myCon, strSQL, WSREC.DBDir)

        If irRecords.Rows.Count = 0 Then
            irRecords = Nothing

            ' Tells the user there is nothing to send and leaves UVI as it was.
            Msg("전송할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")

            Exit Sub
        End If

        Dim intRow As Integer = 0

        For Each dR As DataRow In irRecords.Rows

            ' Preserve keeps the entries already built while the array grows by one slot per row.
            ReDim Preserve UVI(intRow)

            With UVI(intRow)
                .strUsrInfo = GetUserInfo(dR)
                .strVcnInfo = GetVcnInfo(dR)
            End With

            intRow += 1
        Next

        ' Starts at the first entry; from here on, SendData is driven by DocumentCompleted.
        uCnt = 0

        irRecords = Nothing

        Call SendData()
    End Sub

    ''' <summary>
    ''' Builds a leading "I" followed by 27 Ps pieces, all taken from the row except one fixed
    ''' literal; appending "" turns a DBNull column into an empty string. SaveUsrData reads the
    ''' reply by the same positions counted after the marker: 1 is Pperid, 6 is pname and 24 is
    ''' padd1.
    ''' </summary>
    Private Function GetUserInfo(ByVal dR As DataRow) As String
        GetUserInfo = "I" & Ps(Trim(dR("Pperid") & "")) &
            Ps(Trim(dR("Babygubun") & "")) &
            Ps(Trim(dR("hperid") & "")) &
            Ps(Trim(dR("write_gcode") & "")) &
            Ps(Trim(dR("hospi_name") & "")) &
            Ps(Trim(dR("pname") & "")) &
            Ps(Trim(dR("hname") & "")) &
            Ps(Trim(dR("ptelno1") & "")) &
            Ps(Trim(dR("ptelno2") & "")) &
            Ps(Trim(dR("ptelno3") & "")) &
            Ps(Trim(dR("mphone1") & "")) &
            Ps(Trim(dR("mphone2") & "")) &
            Ps(Trim(dR("mphone3") & "")) &
            Ps(Trim(dR("plno") & "")) &
            Ps(Trim(dR("padd2") & "")) &
            Ps(Trim(dR("Rela") & "")) &
            Ps(Trim(dR("email") & "")) &
            Ps(Trim(dR("last_update") & "")) &
            Ps(Trim(dR("pinfousedyon") & "")) &
            Ps(Trim(dR("birthday") & "")) &
            Ps(Trim(dR("aname") & "")) &
            Ps(Trim(dR("Doctor_name") & "")) &
            Ps("예시솔루션") &
            Ps(Trim(dR("padd1") & "")) &
            Ps(Trim(dR("pperid") & "")) &
            Ps(Trim(dR("babygubun") & "")) &
            Ps(Trim(dR("hperid") & ""))
    End Function

    ''' <summary>
    ''' Builds "I", then 33 Ps pieces, then a trailing "I". SaveVcnData reads the reply at matching
    ''' positions: 5 is vcncode, 7 is vdate and 33 is revcnyon.
    ''' </summary>
    Private Function GetVcnInfo(ByVal dR As DataRow) As String
        GetVcnInfo = "I" &
            Ps(Trim(dR("pperid") & "")) &
            Ps(Trim(dR("babygubun") & "")) &
            Ps(Trim(dR("hperid") & "")) &
            Ps(Trim(dR("write_gcode") & "")) &
            Ps(Trim(dR("Vcncode") & "")) &
            Ps(Trim(dR("VKind") & "")) &
            Ps(Trim(dR("VDate") & "")) &
            Ps(Trim(dR("Hospi_Name") & "")) &
            Ps(Trim(dR("plno") & "")) &
            Ps(Trim(dR("LotNo") & "")) &
            Ps(Trim(dR("Lopperid") & "")) &
            Ps(Trim(dR("VaCode") & "")) &
            Ps(Trim(dR("vaname") & "")) &
            Ps(Trim(dR("Vendorcode") & "")) &
            Ps(Trim(dR("vendorname") & "")) &
            Ps(Trim(dR("unit") & "")) &
            Ps(Trim(dR("amethod") & "")) &
            Ps(Trim(dR("aPart") & "")) &
            Ps(Trim(dR("volumn") & "")) &
            Ps(Trim(dR("p_age") & "")) &
            Ps(Trim(dR("p_month") & "")) &
            Ps(Trim(dR("BillYon") & "")) &
            Ps(Trim(dR("aname") & "")) &
            Ps(Trim(dR("Doctor_name") & "")) &
            Ps("예시솔루션") &
            Ps(Trim(dR("Pperid") & "")) &
            Ps(Trim(dR("Babygubun") & "")) &
            Ps(Trim(dR("hperid") & "")) &
            Ps(Trim(dR("write_gcode") & "")) &
            Ps(Trim(dR("vcncode") & "")) &
            Ps(Trim(dR("vkind") & "")) &
            Ps(Trim(dR("vdate") & "")) &
            Ps(Trim(dR("revcnyon") & "")) &
            "I"
    End Function

    Private Sub SendData()
        ' Once uCnt is past the last index, every queued record has been answered, so the grid is
        ' refreshed and the completion message is shown.
        If uCnt > UBound(UVI) Then
            Call ListLoad()

            Msg("전송이 완료 되었습니다.", MessageBoxButtons.OK, 1, "")

            Exit Sub
        End If

        ' The page is reloaded for each record; the record's data is filled in by
        ' DocumentCompleted when ocs.jsp appears.
        If Trim(irR.URL_Batch) <> "" Then
            webBr.Navigate(Trim(irR.URL_Batch))
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when a reply reports failure; an empty string skips that half, so two
    ''' empty strings return True.
    ''' </summary>
    Private Function UpdateUsrVcnInf(ByVal UsrInf As String, ByVal VcnInf As String) As Boolean
        Dim strUsrINF() As String = Nothing
        Dim strVcnINF() As String = Nothing

        If Trim(UsrInf) <> "" Then
            strUsrINF = Split(UsrInf, "|")

            ' Field 28 is the user status: "0" saves, and anything else counts as failure. A reply
            ' with fewer than 29 fields throws here.
            If strUsrINF(28) = "0" Then
                Call SaveUsrData(strUsrINF)
            Else
                Msg("전송 중에 오류가 발생했습니다.", MessageBoxButtons.OK, 1, "")

                Call ListLoad()

                Return False
            End If
        End If
        If Trim(VcnInf) <> "" Then
            strVcnINF = Split(VcnInf, "|")

            ' Field 34 is compared with numbers, so "0" saves and "1" fails; any other value saves
            ' nothing but still returns True, and the batch moves on.
            Select Case strVcnINF(34)
                Case 0
                    Call SaveVcnData(strVcnINF)

                Case 1
                    Msg("전송 중에 오류가 발생했습니다.", MessageBoxButtons.OK, 1, "")

                    Call ListLoad()

                    Return False
            End Select
        End If

        Return True
    End Function

    ''' <summary>
    ''' Escapes each element in place, so the caller's array holds the escaped text afterwards,
    ''' ready to be placed inside the quoted literals built below.
    ''' </summary>
    Private Shared Sub EscapeSqlValues(ByVal values() As String)
        For i As Integer = 0 To UBound(values)
            values(i) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(values(i))
        Next
    End Sub

    Private Function SaveUsrData(ByRef UsrInfs() As String) As Boolean
        Dim strSQL As String
        Dim strWhere As String

        Dim irTemp As DataTable
        Dim intCnt As Integer

        Call EscapeSqlValues(UsrInfs)

        strSQL = " SELECT count(*) as iCount FROM irinfo "

        ' A 13-character pperid is matched on its own; any other length must also match hperid and
        ' babygubun. The length is measured on the escaped, untrimmed value.
        If Len(UsrInfs(1)) = 13 Then
            strWhere = " WHERE pperid = '" & Trim(UsrInfs(1)) & "' "
        Else
            strWhere = " WHERE pperid = '" & Trim(UsrInfs(1)) & "' AND hperid = '" & Trim(UsrInfs(3)) & "' AND babygubun = '" & Trim(UsrInfs(2)) & "' "
        End If

        If strWhere <> "" Then strSQL += strWhere

        irTemp = My_SELECT(myCon, strSQL, WSREC.DBDir)

        ' count(*) always returns one row, so Rows(0) exists.
        intCnt = irTemp.Rows(0).Item("iCount")

        ' An existing match is updated through the same WHERE clause; otherwise a new row is
        ' written with REPLACE INTO.
        If intCnt > 0 Then
            strSQL = ""
            strSQL += " UPDATE irinfo SET "
            strSQL += " Pperid = '" & Trim(UsrInfs(1)) & "' "
            strSQL += " ,PName = '" & Trim(UsrInfs(6)) & "' "
            strSQL += " ,Hperid = '" & Trim(UsrInfs(3)) & "' "
            strSQL += " ,hname = '" & Trim(UsrInfs(7)) & "' "
            strSQL += " ,rela = '" & Trim(UsrInfs(16)) & "' "
            strSQL += " ,ptelno1 = '" & Trim(UsrInfs(8)) & "' "
            strSQL += " ,ptelno2 = '" & Trim(UsrInfs(9)) & "' "
            strSQL += " ,ptelno3 = '" & Trim(UsrInfs(10)) & "' "
            strSQL += " ,plno = '" & Trim(UsrInfs(14)) & "' "
            strSQL += " ,padd1 = '" & Trim(UsrInfs(24)) & "' "
            strSQL += " ,padd2 = '" & Trim(UsrInfs(15)) & "' "
            strSQL += " ,email = '" & Trim(UsrInfs(17)) & "' "
            strSQL += " ,write_gcode = '" & Trim(UsrInfs(4)) & "' "
            strSQL += " ,Mphone1 = '" & Trim(UsrInfs(11)) & "' "
            strSQL += " ,MPhone2 = '" & Trim(UsrInfs(12)) & "' "
            strSQL += " ,MPhone3 = '" & Trim(UsrInfs(13)) & "' "
            strSQL += " ,Hospi_name = '" & Trim(UsrInfs(5)) & "' "
            strSQL += " ,Babygubun = '" & Trim(UsrInfs(2)) & "' "
            strSQL += " ,Birthday = '" & Trim(UsrInfs(20)) & "' "
            strSQL += " ,Last_update = '" & Trim(UsrInfs(18)) & "' "
            strSQL += " ,Pinfousedyon = '" & Trim(UsrInfs(19)) & "' "
            strSQL += " ,Aname = '" & Trim(UsrInfs(21)) & "' "
            strSQL += " ,Doctor_name = '" & Trim(UsrInfs(22)) & "' "
            strSQL += strWhere
        Else
            strSQL = " REPLACE INTO irinfo ( "
            strSQL += " Pperid, pname, hperid, hname, rela,ptelno1, ptelno2, ptelno3, plno, padd1, padd2, email, write_gcode, mphone1, mphone2, mphone3, "
            strSQL += " Hospi_name, babygubun, birthday, last_update, pinfousedyon, aname, doctor_name "
            strSQL += " ) VALUES ( "
            strSQL += " '" & Trim(UsrInfs(1)) & "', '" & Trim(UsrInfs(6)) & "', '" & Trim(UsrInfs(3)) & "', '" & Trim(UsrInfs(7)) & "', '"
            strSQL += Trim(UsrInfs(16)) & "', '" & Trim(UsrInfs(8)) & "', '" & Trim(UsrInfs(9)) & "', '" & Trim(UsrInfs(10)) & "', '" & Trim(UsrInfs(14)) & "', '"
            strSQL += Trim(UsrInfs(24)) & "', '" & Trim(UsrInfs(15)) & "', '" & Trim(UsrInfs(17)) & "', '" & Trim(UsrInfs(4)) & "', '" & Trim(UsrInfs(11)) & "', '"
            strSQL += Trim(UsrInfs(12)) & "', '" & Trim(UsrInfs(13)) & "', '" & Trim(UsrInfs(5)) & "', '" & Trim(UsrInfs(2)) & "', '" & Trim(UsrInfs(20)) & "', '"
            strSQL += Trim(UsrInfs(18)) & "', '" & Trim(UsrInfs(19)) & "', '" & Trim(UsrInfs(21)) & "', '" & Trim(UsrInfs(22)) & "' ) "
        End If

        Call My_EXECUTE(myCon, strSQL, WSREC.DBDir)

        ' Always returns True; UpdateUsrVcnInf does not use the result.
        Return True
    End Function

    Private Function SaveVcnData(ByRef Vcninfs() As String) As Boolean
        Dim strSQL As String
        Dim strWhere As String

        Dim irTemp As DataTable
        Dim intCnt As Integer

        Call EscapeSqlValues(Vcninfs)

        strSQL = " SELECT count(*) AS 'iCount' FROM irinfo "
        ' A vaccine record is found by pperid, vaccine code and date, with hperid and babygubun
        ' added when pperid is 7 characters long.
        strWhere = " WHERE pperid = '" & Trim(Vcninfs(1)) & "' "
        strWhere += " AND vcncode = '" & Trim(Vcninfs(5)) & "' AND vdate = '" & Trim(Vcninfs(7)) & "' "

        If Len(Vcninfs(1)) = 7 Then
            strWhere += " AND hperid = '" & Trim(Vcninfs(3)) & "' AND babygubun = '" & Trim(Vcninfs(2)) & "' "
        End If

        strSQL += strWhere

        irTemp = My_SELECT(myCon, strSQL, WSREC.DBDir)

        intCnt = irTemp.Rows(0).Item("iCount")

        If intCnt > 0 Then
            strSQL = " UPDATE irinfo SET"
            strSQL += " vKind = '" & Trim(Vcninfs(6)) & "' "
            strSQL += ", VaCode = '" & Trim(Vcninfs(12)) & "' "
            strSQL += ", vendorcode = '" & Trim(Vcninfs(14)) & "' "
            strSQL += ", LotNo = '" & Trim(Vcninfs(10)) & "' "
            strSQL += ", LopPerid = '" & Trim(Vcninfs(11)) & "' "
            strSQL += ", Aname = '" & Trim(Vcninfs(23)) & "' "
            strSQL += ", Amethod = '" & Trim(Vcninfs(17)) & "' "
            strSQL += ", Apart = '" & Trim(Vcninfs(18)) & "' "
            strSQL += ", Volumn = '" & (Vcninfs(19)) & "' "
            strSQL += ", P_age = '" & (Vcninfs(20)) & "' "
            strSQL += ", P_month = '" & (Vcninfs(21)) & "' "
            strSQL += ", Plno = '" & Trim(Vcninfs(9)) & "' "
            strSQL += ", Doctor_name = '" & Trim(Vcninfs(24)) & "' "
            strSQL += ", Hospi_name = '" & Trim(Vcninfs(8)) & "' "
            strSQL += ", Billyon = '" & Trim(Vcninfs(22)) & "' "
            strSQL += ", vaname = '" & Trim(Vcninfs(13)) & "' "
            strSQL += ", vendorname = '" & Trim(Vcninfs(15)) & "' "
            strSQL += ", unit = '" & Trim(Vcninfs(16)) & "' "
            strSQL += ", Write_gCode = '" & Trim(Vcninfs(4)) & "' "
            ' Setting sendyon to 'Y' removes the row from both the ListLoad and Connect queries.
            strSQL += ", sendyon = '" & Trim("Y") & "' "
            strSQL += ", revcnyon = '" & Trim(Vcninfs(33)) & "' "
            strSQL += strWhere
        Else
            strSQL = " REPLACE INTO irinfo( "
            strSQL += " pPerID, hPerID, vcnCode, vDate, vKind, vaCode, vendorCode, lotNo, lopPerID, aName, aMethod, aPart, Volumn, "
            strSQL += " p_Age, p_Month, pLno, Doctor_name, Hospi_name, BabyGubun, BillYon, vaName, VendorName, Unit, Write_gCode, sendYon, revcnyon "
            strSQL += " ) VALUES ( "
            ' The values follow the column list field by field: pPerID from 1, hPerID from 3,
            ' vcnCode from 5, vDate from 7, and so on, ending with sendYon 'Y' and revcnyon from
            ' 33.
            strSQL += " '" & Trim(Vcninfs(1)) & "', '" & Trim(Vcninfs(3)) & "', '" & Trim(Vcninfs(5)) & "', '" & Trim(Vcninfs(7))
            strSQL += "', '" & Trim(Vcninfs(6)) & "', '" & Trim(Vcninfs(12)) & "', '" & Trim(Vcninfs(14)) & "', '" & Trim(Vcninfs(10))
            strSQL += "', '" & Trim(Vcninfs(11)) & "', '" & Trim(Vcninfs(23)) & "', '" & Trim(Vcninfs(17)) & "', '" & Trim(Vcninfs(18))
            strSQL += "', '" & Trim(Vcninfs(19)) & "', '" & Trim(Vcninfs(20)) & "', '" & Trim(Vcninfs(21)) & "', '" & Trim(Vcninfs(9))
            strSQL += "', '" & Trim(Vcninfs(24)) & "', '" & Trim(Vcninfs(8)) & "', '" & Trim(Vcninfs(2)) & "', '" & Trim(Vcninfs(22))
            strSQL += "', '" & Trim(Vcninfs(13)) & "', '" & Trim(Vcninfs(15)) & "', '" & Trim(Vcninfs(16)) & "', '" & Trim(Vcninfs(4))
            strSQL += "', '" & Trim("Y") & "', '" & Trim(Vcninfs(33)) & "' ) "
        End If

        Call My_EXECUTE(myCon, strSQL, WSREC.DBDir)

        ' Always returns True; UpdateUsrVcnInf does not use the result.
        Return True
    End Function
End Class
