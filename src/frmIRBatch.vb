Imports MySql.Data.MySqlClient
Imports pelnodexCalculateStructure.clsCalculateStructure
Imports pelnodexModCommon.modCommon
Imports pelnodexModComSpread.modComSpread

''' <summary>
''' Registers vaccinations locally when the registry page can't be reached: each checked vaccine
''' becomes an irinfo row with sendyon 'N', which frmIRSend later sends.
''' </summary>
Public Class frmIRBatch
    ''' <summary>
    ''' WJ, Jinchal, Ymd and Saup are set only by the constructor. btnSave_Click passes all four to
    ''' modIR.GetUsrInf, WJ.Chart becomes each row's chart column, and Ymd is used as both jdate and
    ''' vdate.
    ''' </summary>
    Private ReadOnly WJ As wjtRecord
    Private ReadOnly Jinchal As String
    Private ReadOnly Ymd As String
    Private ReadOnly Saup As String

    ''' <summary>The irinfo column for each position of the GetUsrInf record, as frmIRBasic.SaveUsrData writes them.</summary>
    Private Shared ReadOnly UsrCols() As String = {"", "pperid", "babygubun", "hperid", "write_gcode", "hospi_name", "pname", "hname",
        "ptelno1", "ptelno2", "ptelno3", "mphone1", "mphone2", "mphone3", "plno", "padd2", "rela", "email", "last_update",
        "pinfousedyon", "birthday", "", "", "", "padd1"}

    Public Sub New(ByVal WJ As wjtRecord, ByVal Jinchal As String, ByVal Ymd As String, ByVal Saup As String)
        InitializeComponent()
        Me.WJ = WJ
        Me.Jinchal = Jinchal
        Me.Ymd = Ymd
        Me.Saup = Saup
    End Sub

    Private Sub frmIRBatch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Rows whose gubun is 'D' are left out. The list is ordered by vaccine code, then by
        ' vcntime, so each dose of one vaccine appears as its own row.
        Dim DT As DataTable = My_SELECT(myCon, " SELECT vcncode, vcntime, vcnname FROM irpckind WHERE gubun <> 'D' ORDER BY vcncode, vcntime ", WSREC.DBDir)
        With sprVcn.Sheets(0)
            .RowCount = DT.Rows.Count
            For intRow As Integer = 0 To DT.Rows.Count - 1
                .Cells(intRow, 0).Value = False
                ' The whole irpckind row is kept in the check cell's Tag. Later, btnSave_Click
                ' reads vcncode and vcntime from this row, not from the text shown in the grid.
                .Cells(intRow, 0).Tag = DT.Rows(intRow)
                .Cells(intRow, 1).Value = Trim(DT.Rows(intRow)("vcnname") & "")
                .Cells(intRow, 2).Value = Trim(DT.Rows(intRow)("vcntime") & "")
            Next
        End With
    End Sub

    Private Sub sprVcn_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprVcn.CellClick
        ' The grid raises only CellClick and does not flip the box itself. So this handler does
        ' the toggling, and only for left clicks in the check column.
        If e.Button <> MouseButtons.Left OrElse e.Column <> 0 Then Exit Sub
        If e.ColumnHeader Then
            Call CheckAll_SpreadHeader(sprVcn, e)
        Else
            sprVcn.Sheets(0).Cells(e.Row, 0).Value = Not CBool(sprVcn.Sheets(0).Cells(e.Row, 0).Value)
        End If
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The '|'-separated record is read by position through UsrCols. Index 24 (padd1) is read,
        ' so the record needs at least 25 fields, or the loop throws. Positions 0 and 21 to 23 are
        ' never read.
        Dim UsrInfs() As String = Split(modIR.GetUsrInf(WJ, Saup, Jinchal, Ymd), "|")
        Dim Doctor As String = modIR.DoctorName(Jinchal, Ymd)
        ' Saved counts the rows that were inserted. If it is zero, the "nothing to save" message
        ' is shown instead of the completion message.
        Dim Saved As Integer = 0

        With sprVcn.Sheets(0)
            For intRow As Integer = 0 To .RowCount - 1
                If Not CBool(.Cells(intRow, 0).Value) Then Continue For
                Dim dR As DataRow = .Cells(intRow, 0).Tag
                ' Every key is used both as an irinfo column name and as a parameter name, so each
                ' key must be a real column.
                Dim Fields As New Dictionary(Of String, Object) From {{"chart", WJ.Chart}, {"jdate", Ymd}, {"vdate", Ymd}, {"jinchal", Jinchal},
                    {"vcncode", dR("vcncode")}, {"vkind", dR("vcntime")}, {"doctor_name", Doctor}, {"sendyon", "N"}}
                For i As Integer = 1 To UBound(UsrCols)
                    If UsrCols(i) <> "" Then Fields(UsrCols(i)) = Trim(UsrInfs(i))
                Next
                ' Only one irlotno row is taken for the vaccine. If there is none, the lot columns
                ' are left out of the INSERT, so they take the table's defaults.
                Dim Lot As DataTable = My_SELECT(myCon, " SELECT lotno, lopperid, vacode, vaname, vendorcode, vendorname, unit FROM irlotno WHERE vcncode = @vcncode LIMIT 1 ",
                                                 WSREC.DBDir, New MySqlParameter("@vcncode", dR("vcncode")))
                If Lot.Rows.Count > 0 Then
                    For Each Col As DataColumn In Lot.Columns
                        Fields(Col.ColumnName) = Lot.Rows(0)(Col)
                    Next
                End If
                ' The column list and the @-placeholder list come from the same Keys sequence, so
                ' they stay in matching order. Only key names go into the SQL text, and every
                ' value is sent as a parameter. For example, 8 fixed keys plus 21 named UsrCols
                ' plus 7 lot columns gives a 36-column INSERT.
                My_EXECUTE(myCon, " INSERT INTO irinfo (" & String.Join(", ", Fields.Keys) & ") VALUES (" & String.Join(", ", Fields.Keys.Select(Function(k) "@" & k)) & ") ",
                           WSREC.DBDir, Fields.Select(Function(f) New MySqlParameter("@" & f.Key, f.Value)).ToArray())
                ' Each checked row is its own INSERT. If one fails, the rows before it stay saved,
                ' and no message is shown.
                Saved += 1
            Next
        End With

        If Saved = 0 Then
            Msg("저장할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
        Else
            Msg("예방접종 로컬 등록이 완료되었습니다.", MessageBoxButtons.OK, 1, "")
        End If
    End Sub
End Class
