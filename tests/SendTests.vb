Imports draleNia
Imports FarPoint.Win.Spread

''' <summary>frmIRBatch's local rows and frmIRSend's batch, as the start opens them.</summary>
<Collection("ui")>
Public Class SendTests
    ''' <summary>
    ''' Covers local registration and the batch send: frmIRBatch is built from a frmIRBasic's loaded
    ''' fields and saves an irinfo row with sendyon N, and frmIRSend lists such rows, sorts and
    ''' checks them through grid clicks, and sends them to the registry. Unsent inserts those rows
    ''' straight into the database. Click raises OnMouseDown on the grid at a pixel position
    ''' computed from column widths and the header height. The send tests read sendyon and revcnyon
    ''' back to see what each reply wrote.
    ''' </summary>
    Private Shared Function OpenBatch() As frmIRBatch
        ' Only the opened form's loaded fields are needed; it is never shown.
        Dim Basic As frmIRBasic = modMain.OpenForm({"basic", "C001", "D01", "Y01", "1", "0.5"})
        Return New frmIRBatch(Basic.WJ, Basic.Jinchal, Basic.Ymd, Basic.Saup)
    End Function

    Private Shared Function OpenSend() As frmIRSend
        Dim frm As frmIRSend = modMain.OpenForm({"send"})
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' All rows share one pperid and vdate 20261201 and differ by chart, name and vaccine.
    ''' </summary>
    Private Shared Sub Unsent(ByVal Chart As String, ByVal Pname As String, ByVal VcnCode As String, ByVal VKind As String)
        Exec("INSERT INTO irinfo (chart, pperid, pname, vcncode, vkind, vdate, sendyon) VALUES (@c, '9001011234567', @p, @v, @k, '20261201', 'N')",
             New MySql.Data.MySqlClient.MySqlParameter("@c", Chart), New MySql.Data.MySqlClient.MySqlParameter("@p", Pname),
             New MySql.Data.MySqlClient.MySqlParameter("@v", VcnCode), New MySql.Data.MySqlClient.MySqlParameter("@k", VKind))
    End Sub

    ''' <summary>A left click on the grid, over column col's cell in row (-1 for the header).</summary>
    Private Shared Sub Click(ByVal spread As FpSpread, ByVal col As Integer, ByVal row As Integer)
        ' x starts past a 30-pixel row header and adds each earlier column's width; the 5 added
        ' later lands inside the target column.
        Dim x As Integer = 30
        For c As Integer = 0 To col - 1
            x += spread.Sheets(0).Columns.Get(c).Width
        Next
        ' The header is hit at y 5; data rows are taken as 20 pixels each below the header, so row
        ' 1 is hit at header height + 25.
        Dim y As Integer = If(row < 0, 5, spread.Sheets(0).ColumnHeader.Rows.Get(0).Height + row * 20 + 5)
        ' OnMouseDown is protected on Control, hence reflection.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(spread, {New MouseEventArgs(MouseButtons.Left, 1, x + 5, y, 0)})
    End Sub

    <Fact>
    Public Sub Local_registration_saves_an_unsent_row_that_frmIRSend_lists()
        Reset()
        Dim frm As frmIRBatch = OpenBatch()
        frm.Show()
        ' Reset's irpckind has three rows, one marked D, and the grid shows two.
        Assert.Equal(2, frm.sprVcn.Sheets(0).RowCount)
        ' Checking the first row's box marks it for saving.
        Click(frm.sprVcn, 0, 0)
        frm.btnSave.PerformClick()
        Dim Row As DataRow = Exec("SELECT * FROM irinfo").Rows(0)
        ' The row is saved with sendyon N, so nothing reaches the registry yet.
        Assert.Equal({"C001", "1501013123456", "김하늘", "V01", "1", "LOT1", "이의사", "N"},
                     {Row("chart"), Row("pperid"), Row("pname"), Row("vcncode"), Row("vkind"), Row("lotno"), Row("doctor_name"), Row("sendyon")})
        frm.btnExit.PerformClick()
        Assert.True(frm.IsDisposed)

        Dim Send As frmIRSend = OpenSend()
        Assert.Equal(1, Send.sprSend.Sheets(0).RowCount)
        ' Column 6 shows the vaccine name from irpckind, not the code.
        Assert.Equal("인플루엔자", Send.sprSend.Sheets(0).Cells(0, 6).Value)
        Send.Close()
    End Sub

    <Fact>
    Public Sub Saving_nothing_checked_saves_nothing()
        Reset()
        Dim frm As frmIRBatch = OpenBatch()
        frm.Show()
        frm.btnSave.PerformClick()
        Pump(Function() Messages.Count > 0)
        Assert.Equal("저장할 자료가 없습니다.", Messages(0))
        Assert.Equal(0, Exec("SELECT * FROM irinfo").Rows.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub The_list_shows_unsent_rows_of_shown_vaccines_and_the_grid_clicks_work()
        Reset()
        Unsent("C002", "박바다", "V02", "2")
        Unsent("C001", "김하늘", "V01", "1")
        Unsent("C003", "숨은이", "V09", "1")
        Dim frm As frmIRSend = OpenSend()
        Dim Sheet As SheetView = frm.sprSend.Sheets(0)
        ' V09 is marked D in irpckind, so its unsent row is not listed.
        Assert.Equal(2, Sheet.RowCount)

        ' A click on column 2's header sorts by chart ascending, and a second click sorts it
        ' descending.
        Click(frm.sprSend, 2, -1)
        Assert.Equal({"C001", "C002"}, {Sheet.Cells(0, 2).Value, Sheet.Cells(1, 2).Value})
        ' The first column's Tag holds the row's data and moves with its row when sorted.
        Assert.Equal("C001", Sheet.Cells(0, 0).Tag("chart"))
        Click(frm.sprSend, 2, -1)
        Assert.Equal({"C002", "C001"}, {Sheet.Cells(0, 2).Value, Sheet.Cells(1, 2).Value})

        ' A cell click toggles a single checkbox; a header click on column 0 then checks every
        ' row, and another clears every row.
        Click(frm.sprSend, 0, 1)
        Assert.Equal({True, False}, {Sheet.Cells(0, 0).Value, Sheet.Cells(1, 0).Value})
        Click(frm.sprSend, 0, -1)
        Assert.Equal({True, True}, {Sheet.Cells(0, 0).Value, Sheet.Cells(1, 0).Value})
        Click(frm.sprSend, 0, -1)
        Assert.Equal({False, False}, {Sheet.Cells(0, 0).Value, Sheet.Cells(1, 0).Value})
        frm.btnExit.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub Send_sends_every_unsent_row_and_writes_the_replies_back()
        Reset()
        Unsent("C001", "김하늘", "V01", "1")
        Unsent("C002", "박바다", "V02", "2")
        Dim frm As frmIRSend = OpenSend()
        ' btnConnect sends each listed row; the wait ends at the completion message.
        frm.btnConnect.PerformClick()
        Pump(Function() Messages.Count > 0)
        Assert.Equal("전송이 완료 되었습니다.", Messages(0))
        Assert.Equal(0, Exec("SELECT * FROM irinfo WHERE sendyon <> 'Y'").Rows.Count)
        Assert.Equal(2, Exec("SELECT * FROM irinfo WHERE pname <> '' AND revcnyon = 'I'").Rows.Count)
        Assert.Equal(0, frm.sprSend.Sheets(0).RowCount)

        frm.btnConnect.PerformClick()
        Pump(Function() Messages.Count > 1)
        ' A second send with nothing unsent only reports that there is nothing to send.
        Assert.Equal("전송할 자료가 없습니다.", Messages(1))
        frm.Close()
    End Sub

    <Fact>
    Public Sub An_error_reply_stops_the_batch()
        Reset()
        ' The empty name draws an error reply, after which both rows are still N.
        Unsent("C001", "", "V01", "1")
        Unsent("C002", "박바다", "V02", "2")
        Dim frm As frmIRSend = OpenSend()
        frm.btnConnect.PerformClick()
        Pump(Function() Messages.Count > 0)
        Assert.Equal("전송 중에 오류가 발생했습니다.", Messages(0))
        Assert.Equal(2, Exec("SELECT * FROM irinfo WHERE sendyon = 'N'").Rows.Count)
        frm.Close()
    End Sub
End Class
