Imports draleNia

''' <summary>frmIRBasic as the start opens it, against the registry and browser-engine stand-ins.</summary>
<Collection("ui")>
Public Class BasicTests
    ''' <summary>
    ''' Drives frmIRBasic through modMain.OpenForm with the argument array the program's start
    ''' receives, and checks the fields it fills, its registration against the registry server, the
    ''' irinfo row it writes, printing, the disabled state for an unknown chart and the hand-over to
    ''' frmIRBatch. Each test calls Reset first so the database holds one known patient. Pump waits
    ''' for registry replies, which surface as message box texts collected in Messages. AnswerTests
    ''' calls the private UpdateUsrVcnInf by reflection to see which irinfo rows a reply updates,
    ''' adds or deletes.
    ''' </summary>
    Private Shared Function Open(Optional ByVal Chart As String = "C001") As frmIRBasic
        ' The array is form name, chart, then the values the first test finds in Jinchal, YsCode,
        ' Chasu and Ilto, in that order.
        Return modMain.OpenForm({"basic", Chart, "D01", "Y01", "1", "0.5"})
    End Function

    <Fact>
    Public Sub Start_sets_the_form_fields_from_the_patient_row()
        Reset()
        Dim frm As frmIRBasic = Open()
        ' Saup and IRID are not in the argument array, so the form fills them itself on opening;
        ' BirthDay is the first seven characters of the Jumin that Reset stores.
        Assert.Equal({"C001", "1501013123456", "김하늘", "1501013", "D01", "Y01", "1", "0.5", "1", "clinic"},
                     {frm.WJ.Chart, frm.WJ.Jumin, frm.WJ.Suname, frm.WJ.BirthDay, frm.Jinchal, frm.YsCode, frm.Chasu, frm.Ilto, frm.Saup, frm.IRID})
        ' Ymd is taken from the clock when the form opens, in yyyyMMdd form.
        Assert.Equal(Format(Now, "yyyyMMdd"), frm.Ymd)
        ' The same entry point returns a frmIRSend when the first argument is send.
        Assert.IsType(Of frmIRSend)(modMain.OpenForm({"send"}))
    End Sub

    <Fact>
    Public Sub Registers_on_the_registry_page_and_saves_the_reply()
        Reset()
        Dim frm As frmIRBasic = Open()
        frm.Show()
        ' Showing the form starts the registration, so the test waits for the first message box
        ' text rather than a fixed delay.
        Pump(Function() Messages.Count > 0)
        Assert.Equal("예방접종 등록이 완료되었습니다.", Messages(0))
        Dim Row As DataRow = Exec("SELECT * FROM irinfo").Rows(0)
        Assert.Equal({"C001", "1501013123456", "김하늘", "V01", "1", Format(Now, "yyyyMMdd"), "LOT1", "Y"},
                     {Row("chart"), Row("pperid"), Row("pname"), Row("vcncode"), Row("vkind"), Row("vdate"), Row("lotno"), Row("sendyon")})
        ' The registry answers in its own layout: dose, age at today's date (born 2015-01-01) and doctor.
        Dim Months As Long = DateDiff(DateInterval.Month, #1/1/2015#, Today)
        Assert.Equal({"0.5", CStr(Months \ 12), CStr(Months Mod 12), "이의사"}, {Row("volumn"), Row("p_age"), Row("p_month"), Row("doctor_name")})

        ' 예방접종등록 registers again; the row is updated, not doubled.
        frm.btnSave.PerformClick()
        ' Waiting for the second message makes sure the second reply was written before the rows
        ' are counted.
        Pump(Function() Messages.Count > 1)
        Assert.Equal(1, Exec("SELECT * FROM irinfo").Rows.Count)

        ' 종료 closes the form.
        frm.btnExit.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub A_child_number_keeps_its_ids_in_the_prev_columns()
        ' A Jumin ending 000002 ends up stored as the seven-character pperid 1501013 with
        ' babygubun 2, and the prev columns repeat that pair.
        Reset("1501013000002")
        Dim frm As frmIRBasic = Open()
        frm.Show()
        Pump(Function() Messages.Count > 0)
        Dim Row As DataRow = Exec("SELECT * FROM irinfo").Rows(0)
        Assert.Equal({"1501013", "2", "1501013", "2"}, {Row("pperid"), Row("babygubun"), Row("prev_pperid"), Row("prev_babygubun")})
        frm.Close()
    End Sub

    <Fact>
    Public Sub Print_logs_into_the_forms_site()
        Reset()
        Dim frm As frmIRBasic = Open()
        frm.Show()
        Pump(Function() Messages.Count > 0)
        frm.btnPrint.PerformClick()
        ' Url is Nothing before the first navigation, hence the check before reading AbsolutePath.
        Pump(Function() frm.WebBrReport.Url IsNot Nothing AndAlso frm.WebBrReport.Url.AbsolutePath = "/forms.asp")
        Assert.True(frm.WebBrReport.Visible)
        Assert.Equal("행정서식", frm.WebBrReport.DocumentTitle)
        Assert.Contains("김하늘", frm.WebBrReport.Document.GetElementById("forms").InnerText)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Without_a_chart_nothing_is_sent_and_the_buttons_are_disabled()
        Reset()
        ' NONE matches no wj row, since Reset only inserts chart C001.
        Dim frm As frmIRBasic = Open("NONE")
        frm.Show()
        ' One DoEvents lets Load run; nothing is awaited because no request should start, which
        ' WebBr staying on about:blank confirms.
        Application.DoEvents()
        Assert.False(frm.btnSave.Enabled)
        Assert.False(frm.btnPrint.Enabled)
        Assert.Equal("about:blank", frm.WebBr.Url.ToString())
        frm.Close()
    End Sub

    <Fact>
    Public Sub Without_a_registry_url_local_registration_opens_frmIRBatch()
        Reset()
        Dim frm As frmIRBasic = Open()
        ' URL_ActiveX is emptied before Show, the point at which the form decides whether btnLocal
        ' is visible.
        frm.irR.URL_ActiveX = ""
        frm.Show()
        Assert.True(frm.btnLocal.Visible)
        frm.btnLocal.PerformClick()
        ' Single requires exactly one open frmIRBatch, and the basic form must already be disposed
        ' once it hands over.
        Dim Batch As Form = Application.OpenForms.OfType(Of frmIRBatch).Single()
        Assert.True(frm.IsDisposed)
        Batch.Close()
    End Sub
End Class

''' <summary>How frmIRBasic writes the registry's answer: which row it updates, and a D answer.</summary>
<Collection("ui")>
Public Class AnswerTests
    ''' <summary>
    ''' Builds the two pipe-joined records UpdateUsrVcnInf takes, filling only the fields these
    ''' tests rely on: U has 29 fields and V 35, and String.Join writes the unset Nothing entries as
    ''' empty.
    ''' </summary>
    Private Shared Sub Answer(ByVal frm As frmIRBasic, ByVal Action As String, ByVal Pperid As String, ByVal Babygubun As String, ByVal Hperid As String)
        Dim U(28) As String, V(34) As String
        U(0) = "I" : U(1) = Pperid : U(2) = Babygubun : U(3) = Hperid : U(6) = "김하늘" : U(28) = "0"
        V(0) = Action : V(5) = "V01" : V(6) = "1" : V(7) = "20261216" : V(34) = "0"
        ' The method is private, so it is found and invoked by reflection on the instance.
        GetType(frmIRBasic).GetMethod("UpdateUsrVcnInf", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {String.Join("|", U), String.Join("|", V)})
    End Sub

    <Fact>
    Public Sub A_13_character_pperid_matches_by_chart_alone_and_a_D_answer_deletes()
        Reset()
        Dim frm As frmIRBasic = modMain.OpenForm({"basic", "C001", "D01", "Y01", "1", "0.5"})
        Answer(frm, "I", "1501013123456", "1", "A")
        Answer(frm, "I", "1501013123456", "1", "B")
        Assert.Equal("B", Exec("SELECT hperid FROM irinfo").Rows.Cast(Of DataRow).Single()("hperid"))
        Answer(frm, "I", "1501013", "1", "X")
        Answer(frm, "I", "1501013", "2", "X")
        ' Seven-character pperids with different babygubun values each add a row, giving three in
        ' all.
        Assert.Equal(3, Exec("SELECT * FROM irinfo").Rows.Count)

        ' A D answer for the 13-character pperid removes only that row and reports the deletion.
        Answer(frm, "D", "1501013123456", "1", "B")
        Assert.Equal(2, Exec("SELECT * FROM irinfo WHERE pperid = '1501013'").Rows.Count)
        Assert.Equal(0, Exec("SELECT * FROM irinfo WHERE pperid = '1501013123456'").Rows.Count)
        Assert.Equal("예방접종 삭제가 완료되었습니다.", Messages.Last())
    End Sub
End Class
