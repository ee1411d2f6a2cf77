<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.AddItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddItemBelowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DelRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveRowUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveRowDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddItemToolStripMenuItem, Me.AddItemBelowToolStripMenuItem, Me.DelRowToolStripMenuItem, Me.MoveRowUpToolStripMenuItem, Me.MoveRowDownToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1284, 27)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'AddItemToolStripMenuItem
        '
        Me.AddItemToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 10.5!)
        Me.AddItemToolStripMenuItem.Name = "AddItemToolStripMenuItem"
        Me.AddItemToolStripMenuItem.Size = New System.Drawing.Size(119, 23)
        Me.AddItemToolStripMenuItem.Text = "Add Item above"
        '
        'AddItemBelowToolStripMenuItem
        '
        Me.AddItemBelowToolStripMenuItem.Name = "AddItemBelowToolStripMenuItem"
        Me.AddItemBelowToolStripMenuItem.Size = New System.Drawing.Size(103, 23)
        Me.AddItemBelowToolStripMenuItem.Text = "Add Item below"
        '
        'DelRowToolStripMenuItem
        '
        Me.DelRowToolStripMenuItem.Name = "DelRowToolStripMenuItem"
        Me.DelRowToolStripMenuItem.Size = New System.Drawing.Size(62, 23)
        Me.DelRowToolStripMenuItem.Text = "Del Row"
        '
        'MoveRowUpToolStripMenuItem
        '
        Me.MoveRowUpToolStripMenuItem.Name = "MoveRowUpToolStripMenuItem"
        Me.MoveRowUpToolStripMenuItem.Size = New System.Drawing.Size(92, 23)
        Me.MoveRowUpToolStripMenuItem.Text = "Move Row up"
        '
        'MoveRowDownToolStripMenuItem
        '
        Me.MoveRowDownToolStripMenuItem.Name = "MoveRowDownToolStripMenuItem"
        Me.MoveRowDownToolStripMenuItem.Size = New System.Drawing.Size(108, 23)
        Me.MoveRowDownToolStripMenuItem.Text = "Move Row down"
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
        Me.C1FlexGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1FlexGrid1.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.C1FlexGrid1.ColumnInfo = resources.GetString("C1FlexGrid1.ColumnInfo")
        Me.C1FlexGrid1.ColumnPickerInfo.SearchMode = C1.Win.C1FlexGrid.ColumnPickerSearchMode.None
        Me.C1FlexGrid1.ColumnPickerInfo.ShowColumnMenuItem = False
        Me.C1FlexGrid1.ColumnPickerInfo.ShowToolButton = False
        Me.C1FlexGrid1.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.C1FlexGrid1.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1FlexGrid1.Location = New System.Drawing.Point(12, 30)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Rows.Count = 2
        Me.C1FlexGrid1.Rows.DefaultSize = 28
        Me.C1FlexGrid1.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.C1FlexGrid1.ShowThemedHeaders = C1.Win.C1FlexGrid.ShowThemedHeadersEnum.Both
        Me.C1FlexGrid1.Size = New System.Drawing.Size(1260, 595)
        Me.C1FlexGrid1.StyleInfo = resources.GetString("C1FlexGrid1.StyleInfo")
        Me.C1FlexGrid1.TabIndex = 3
        Me.C1FlexGrid1.UseCompatibleTextRendering = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1284, 637)
        Me.Controls.Add(Me.C1FlexGrid1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents AddItemToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddItemBelowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DelRowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MoveRowUpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MoveRowDownToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
End Class
