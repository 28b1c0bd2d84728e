Imports FarPoint.Win.Spread

Namespace Global.pelnodexModComSpread
    Public Module modComSpread
        Private SortSheet As SheetView
        Private SortColumn As Integer = -1
        Private SortAscending As Boolean

        ''' <summary>Gives every grid on the form the plain arrow cursor.</summary>
        Public Sub SpreadSetCursor(ByVal frm As Control)
            For Each ctl As Control In frm.Controls
                If TypeOf ctl Is FpSpread Then ctl.Cursor = Cursors.Default
                SpreadSetCursor(ctl)
            Next
        End Sub

        ''' <summary>
        ''' Checks every row of the clicked check column, or clears them all when all are checked.
        ''' </summary>
        Public Sub CheckAll_SpreadHeader(ByVal spread As FpSpread, ByVal e As CellClickEventArgs)
            Dim sheet As SheetView = spread.Sheets(0)
            Dim AllChecked As Boolean = True
            For r As Integer = 0 To sheet.RowCount - 1
                If Not CBool(If(sheet.Cells(r, e.Column).Value, False)) Then AllChecked = False
            Next
            For r As Integer = 0 To sheet.RowCount - 1
                sheet.Cells(r, e.Column).Value = Not AllChecked
            Next
        End Sub

        ''' <summary>
        ''' Sorts the rows by the clicked column, ascending, then descending on the next click of the
        ''' same column. Each row's values and tags move together.
        ''' </summary>
        Public Sub SpreadSort(ByVal spread As FpSpread, ByVal e As CellClickEventArgs)
            Dim sheet As SheetView = spread.Sheets(0)
            SortAscending = Not (sheet Is SortSheet AndAlso e.Column = SortColumn AndAlso SortAscending)
            SortSheet = sheet
            SortColumn = e.Column

            Dim Rows As New List(Of Object())
            For r As Integer = 0 To sheet.RowCount - 1
                Dim Row(sheet.ColumnCount * 2 - 1) As Object
                For c As Integer = 0 To sheet.ColumnCount - 1
                    Row(c * 2) = sheet.Cells(r, c).Value
                    Row(c * 2 + 1) = sheet.Cells(r, c).Tag
                Next
                Rows.Add(Row)
            Next
            Dim Ordered = If(SortAscending, Rows.OrderBy(Function(x) x(e.Column * 2) & "", StringComparer.Ordinal),
                                            Rows.OrderByDescending(Function(x) x(e.Column * 2) & "", StringComparer.Ordinal)).ToList()
            For r As Integer = 0 To Ordered.Count - 1
                For c As Integer = 0 To sheet.ColumnCount - 1
                    sheet.Cells(r, c).Value = Ordered(r)(c * 2)
                    sheet.Cells(r, c).Tag = Ordered(r)(c * 2 + 1)
                Next
            Next
        End Sub
    End Module
End Namespace
