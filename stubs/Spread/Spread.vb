' Stand-in for FarPoint.Win.Spread (a commercial grid control that no registry serves): only the
' members frmIRSend, frmIRBatch and modComSpread use. It paints the column header labels and the
' cells' values, and a click raises CellClick with the row and column under the pointer.
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Namespace FarPoint.Win.Spread

    Public Enum ScrollBarPolicy
        AsNeeded
    End Enum

    Public Enum CellHorizontalAlignment
        General
        Center
    End Enum

    Public Enum CellVerticalAlignment
        General
        Center
    End Enum

    Public Class FlatFocusIndicatorRenderer
    End Class

    Public Class FlatScrollBarRenderer
        Public Property BackColor As Color
    End Class

    Public Class FpScrollBarButtonCollection
        Public Sub New(buttons As String)
            Me.Buttons = buttons
        End Sub
        Public ReadOnly Property Buttons As String
    End Class

    Public Class ScrollBarInfo
        Public Property Buttons As FpScrollBarButtonCollection
        Public Property Name As String
        Public Property Renderer As FlatScrollBarRenderer
        Public Property TabIndex As Integer
    End Class

    Public Class SpreadSkin
    End Class

    Public NotInheritable Class DefaultSpreadSkins
        Public Shared ReadOnly Office2016White As New SpreadSkin
    End Class

    Public Class StyleInfo
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property NoteIndicatorColor As Color
        Public Property Parent As String
    End Class

    Public Class HeaderInfo
        Public ReadOnly Property DefaultStyle As New StyleInfo
    End Class

    Public Class CellClickEventArgs
        Inherits EventArgs
        Public Sub New(button As MouseButtons, row As Integer, column As Integer, columnHeader As Boolean)
            Me.Button = button : Me.Row = row : Me.Column = column : Me.ColumnHeader = columnHeader
        End Sub
        Public ReadOnly Property Button As MouseButtons
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property ColumnHeader As Boolean
    End Class

    Public Class Cell
        Friend Sheet As SheetView
        Private _Value As Object
        Public Property Value As Object
            Get
                Return _Value
            End Get
            Set(v As Object)
                _Value = v
                Sheet.Changed()
            End Set
        End Property
        Public Property Tag As Object
    End Class

    Public Class Column
        Friend Sheet As SheetView
        Public Property CellType As Object
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property Label As String = ""
        ''' <summary>
        ''' This stub has no cell editing at all, so Locked changes nothing. In the library, an
        ''' unlocked cell can be typed into.
        ''' </summary>
        Public Property Locked As Boolean
        Public Property Tag As Object
        Public Property Width As Single = 60
        ''' <summary>
        ''' Column widths can't be dragged in this stub, so Resizable has no effect. The library
        ''' lets the user resize columns from the header.
        ''' </summary>
        Public Property Resizable As Boolean = True
        Public ReadOnly Property Index As Integer
            Get
                Return Sheet.ColumnList.IndexOf(Me)
            End Get
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly Sheet As SheetView
        Friend Sub New(sheet As SheetView)
            Me.Sheet = sheet
        End Sub
        Public Function [Get](index As Integer) As Column
            Return Sheet.ColumnList(index)
        End Function
        ''' <summary>The column whose Label is label.</summary>
        Default Public ReadOnly Property Item(label As String) As Column
            Get
                Return Sheet.ColumnList.Find(Function(c) c.Label = label)
            End Get
        End Property
    End Class

    ''' <summary>A column header cell; its value is the column's label.</summary>
    Public Class HeaderCell
        Friend Column As Column
        Public Property Value As Object
            Get
                Return Column.Label
            End Get
            Set(v As Object)
                Column.Label = v & ""
                Column.Sheet.Changed()
            End Set
        End Property
    End Class

    Public Class HeaderRow
        Public Property Height As Single = 24
    End Class

    Public Class ColumnHeaderInfo
        Inherits HeaderInfo
        Friend Sub New(sheet As SheetView)
            Cells = New HeaderCells(sheet)
        End Sub
        Public ReadOnly Property Cells As HeaderCells
        Public ReadOnly Property Rows As New HeaderRows
    End Class

    Public Class HeaderCells
        Private ReadOnly Sheet As SheetView
        Friend Sub New(sheet As SheetView)
            Me.Sheet = sheet
        End Sub
        Public Function [Get](row As Integer, column As Integer) As HeaderCell
            ' The row argument is ignored, and every call wraps the column's Label. The library
            ' keeps separate cells for each header row.
            Return New HeaderCell With {.Column = Sheet.ColumnList(column)}
        End Function
    End Class

    Public Class HeaderRows
        Friend ReadOnly Row As New HeaderRow
        Public Function [Get](row As Integer) As HeaderRow
            ' Every index returns the same single HeaderRow, so this stub has exactly one column
            ' header row. The library supports several header rows, each with its own height.
            Return Me.Row
        End Function
    End Class

    Public Class RowHeaderInfo
        Inherits HeaderInfo
        Public ReadOnly Property Columns As New RowHeaderColumns
    End Class

    Public Class RowHeaderColumns
        Public ReadOnly Property [Default] As New Column
    End Class

    Public Class CellCollection
        Private ReadOnly Sheet As SheetView
        Friend Sub New(sheet As SheetView)
            Me.Sheet = sheet
        End Sub
        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Cell
            Get
                Return Sheet.RowList(row)(column)
            End Get
        End Property
    End Class

    Public Class SheetView
        Implements ISupportInitialize

        Friend ReadOnly ColumnList As New List(Of Column)
        Friend ReadOnly RowList As New List(Of Cell())
        Friend Owner As FpSpread

        Public Sub New()
            Columns = New ColumnCollection(Me)
            Cells = New CellCollection(Me)
            ColumnHeader = New ColumnHeaderInfo(Me)
        End Sub

        Public Property SheetName As String
        Public Property ReferenceStyle As Model.ReferenceStyle
        Public ReadOnly Property Columns As ColumnCollection
        Public ReadOnly Property Cells As CellCollection
        Public ReadOnly Property ColumnHeader As ColumnHeaderInfo
        Public ReadOnly Property RowHeader As New RowHeaderInfo
        Public ReadOnly Property ColumnFooter As New HeaderInfo
        Public ReadOnly Property FilterBar As New HeaderInfo
        Public ReadOnly Property ColumnFooterSheetCornerStyle As New StyleInfo
        Public ReadOnly Property FilterBarHeaderStyle As New StyleInfo
        Public ReadOnly Property SheetCornerStyle As New StyleInfo

        Public Sub Reset()
            ColumnList.Clear()
            RowList.Clear()
            Changed()
        End Sub

        Public Property ColumnCount As Integer
            Get
                Return ColumnList.Count
            End Get
            Set(value As Integer)
                Do While ColumnList.Count < value
                    ColumnList.Add(New Column With {.Sheet = Me})
                Loop
                If ColumnList.Count > value Then ColumnList.RemoveRange(value, ColumnList.Count - value)
                For r As Integer = 0 To RowList.Count - 1
                    RowList(r) = NewRow(RowList(r))
                Next
                Changed()
            End Set
        End Property

        Public Property RowCount As Integer
            Get
                Return RowList.Count
            End Get
            Set(value As Integer)
                Do While RowList.Count < value
                    RowList.Add(NewRow(New Cell() {}))
                Loop
                If RowList.Count > value Then RowList.RemoveRange(value, RowList.Count - value)
                Changed()
            End Set
        End Property

        Private Function NewRow(old As Cell()) As Cell()
            Dim row(ColumnList.Count - 1) As Cell
            For c As Integer = 0 To row.Length - 1
                row(c) = If(c < old.Length, old(c), New Cell With {.Sheet = Me})
            Next
            Return row
        End Function

        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Changed()
        End Sub
    End Class

    Public Class SheetViewCollection
        Inherits Collection(Of SheetView)
        Private ReadOnly Owner As FpSpread
        Friend Sub New(owner As FpSpread)
            Me.Owner = owner
        End Sub
        Public Sub AddRange(sheets As SheetView())
            For Each s As SheetView In sheets
                Add(s)
            Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As SheetView)
            item.Owner = Owner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>The grid: a header row, then one line a row, each column as wide as its Width.</summary>
    Public Class FpSpread
        Inherits Control
        Implements ISupportInitialize

        Public Event CellClick As EventHandler(Of CellClickEventArgs)

        Public Sub New()
            Sheets = New SheetViewCollection(Me)
            DoubleBuffered = True
            BackColor = Color.White
        End Sub

        Public ReadOnly Property Sheets As SheetViewCollection
        Public Property BorderStyle As BorderStyle
        Public Property FocusRenderer As FlatFocusIndicatorRenderer
        Public ReadOnly Property HorizontalScrollBar As New ScrollBarInfo
        Public ReadOnly Property VerticalScrollBar As New ScrollBarInfo
        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
        Public Property Skin As SpreadSkin

        Private Const RowHeight As Integer = 20
        Private Const RowHeaderWidth As Integer = 30

        Private ReadOnly Property HeaderHeight As Integer
            Get
                Return CInt(Sheets(0).ColumnHeader.Rows.Row.Height)
            End Get
        End Property

        ''' <summary>
        ''' Cells are always painted from the top-left with no scroll offset or scroll bars. Rows
        ''' and columns past the control's edge can't be reached, unlike the library, which scrolls.
        ''' The scroll bar, Skin, FocusRenderer and style settings are stored but never used in
        ''' painting.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Sheets.Count = 0 Then Exit Sub
            Dim sheet As SheetView = Sheets(0)
            Dim g As Graphics = e.Graphics
            Dim x As Integer = RowHeaderWidth
            g.FillRectangle(SystemBrushes.Control, 0, 0, Width, HeaderHeight)
            g.FillRectangle(SystemBrushes.Control, 0, 0, RowHeaderWidth, Height)
            For r As Integer = 0 To sheet.RowCount - 1
                DrawText(g, (r + 1).ToString, New Rectangle(0, HeaderHeight + r * RowHeight, RowHeaderWidth, RowHeight), CellHorizontalAlignment.Center)
            Next
            For c As Integer = 0 To sheet.ColumnCount - 1
                Dim col As Column = sheet.ColumnList(c)
                Dim w As Integer = CInt(col.Width)
                DrawText(g, col.Label, New Rectangle(x, 0, w, HeaderHeight), CellHorizontalAlignment.Center)
                For r As Integer = 0 To sheet.RowCount - 1
                    Dim rect As New Rectangle(x, HeaderHeight + r * RowHeight, w, RowHeight)
                    Dim v As Object = sheet.Cells(r, c).Value
                    ' The check box is only drawn, and clicking it does not change its value. The
                    ' library's CheckBoxCellType toggles the cell by itself. Here the value
                    ' changes only when a CellClick handler sets it.
                    If TypeOf col.CellType Is CellType.CheckBoxCellType Then
                        g.DrawRectangle(Pens.LightGray, rect)
                        ControlPaint.DrawCheckBox(g, rect.X + (w - 13) \ 2, rect.Y + 3, 13, 13, If(v IsNot Nothing AndAlso CBool(v), ButtonState.Checked, ButtonState.Normal))
                    Else
                        ' Every alignment other than Center is drawn left-aligned. The library's
                        ' General alignment puts numbers on the right.
                        DrawText(g, v & "", rect, col.HorizontalAlignment)
                    End If
                Next
                x += w
            Next
        End Sub

        Private Sub DrawText(g As Graphics, text As String, rect As Rectangle, align As CellHorizontalAlignment)
            g.DrawRectangle(Pens.LightGray, rect)
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or
                If(align = CellHorizontalAlignment.Center, TextFormatFlags.HorizontalCenter, TextFormatFlags.Left)
            TextRenderer.DrawText(g, text, Font, rect, ForeColor, flags)
        End Sub

        ''' <summary>Raises CellClick for the cell under the pointer; the header row gives ColumnHeader True.</summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Sheets.Count = 0 Then Exit Sub
            Dim sheet As SheetView = Sheets(0)
            Dim x As Integer = RowHeaderWidth, column As Integer = -1
            For c As Integer = 0 To sheet.ColumnCount - 1
                If e.X >= x AndAlso e.X < x + sheet.ColumnList(c).Width Then column = c
                x += CInt(sheet.ColumnList(c).Width)
            Next
            If column < 0 Then Exit Sub
            If e.Y < HeaderHeight Then
                RaiseEvent CellClick(Me, New CellClickEventArgs(e.Button, -1, column, True))
            Else
                Dim row As Integer = (e.Y - HeaderHeight) \ RowHeight
                If row < sheet.RowCount Then RaiseEvent CellClick(Me, New CellClickEventArgs(e.Button, row, column, False))
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub
    End Class

End Namespace

Namespace FarPoint.Win.Spread.CellType
    Public Class CheckBoxCellType
    End Class
End Namespace

Namespace FarPoint.Win.Spread.Model
    Public Enum ReferenceStyle
        A1
        R1C1
    End Enum
End Namespace
