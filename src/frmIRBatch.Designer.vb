<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIRBatch
    Inherits DevComponents.DotNetBar.OfficeForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.btnSave = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.sprVcn = New FarPoint.Win.Spread.FpSpread()
        Me.sprVcn_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.PanelEx1.SuspendLayout()
        CType(Me.sprVcn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprVcn_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2016
        Me.PanelEx1.Controls.Add(Me.btnSave)
        Me.PanelEx1.Controls.Add(Me.btnExit)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(420, 39)
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSave.Location = New System.Drawing.Point(262, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 33)
        Me.btnSave.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2016
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "저장"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Location = New System.Drawing.Point(340, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 33)
        Me.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2016
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "종료"
        '
        'sprVcn
        '
        Me.sprVcn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sprVcn.Location = New System.Drawing.Point(0, 39)
        Me.sprVcn.Name = "sprVcn"
        Me.sprVcn.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprVcn_Sheet1})
        Me.sprVcn.Size = New System.Drawing.Size(420, 361)
        Me.sprVcn.TabIndex = 1
        '
        'sprVcn_Sheet1
        '
        Me.sprVcn_Sheet1.Reset()
        Me.sprVcn_Sheet1.SheetName = "Sheet1"
        Me.sprVcn_Sheet1.ColumnCount = 3
        Me.sprVcn_Sheet1.RowCount = 0
        Me.sprVcn_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "C"
        Me.sprVcn_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "접종명"
        Me.sprVcn_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "차수"
        Me.sprVcn_Sheet1.Columns.Get(0).CellType = CheckBoxCellType1
        Me.sprVcn_Sheet1.Columns.Get(0).Locked = True
        Me.sprVcn_Sheet1.Columns.Get(0).Width = 20.0!
        Me.sprVcn_Sheet1.Columns.Get(1).Locked = True
        Me.sprVcn_Sheet1.Columns.Get(1).Width = 250.0!
        Me.sprVcn_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprVcn_Sheet1.Columns.Get(2).Locked = True
        Me.sprVcn_Sheet1.Columns.Get(2).Width = 60.0!
        '
        'frmIRBatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 400)
        Me.Controls.Add(Me.sprVcn)
        Me.Controls.Add(Me.PanelEx1)
        Me.EnableGlass = False
        Me.Name = "frmIRBatch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "예방접종 로컬 등록"
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.sprVcn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprVcn_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnSave As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents sprVcn As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprVcn_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
