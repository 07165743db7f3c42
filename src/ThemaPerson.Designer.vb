<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ThemaPerson
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ThemaPerson))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.C1Personen = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NeuePersonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PersonBearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EintragLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.C1Personen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton4, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(744, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "Neue Person"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Text = "Person bearbeiten"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "Person löschen"
        '
        'C1Personen
        '
        Me.C1Personen.AllowDrop = True
        Me.C1Personen.AlternatingRows = True
        Me.C1Personen.ContextMenuStrip = Me.ContextMenuStrip1
        Me.C1Personen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1Personen.FetchRowStyles = True
        Me.C1Personen.FilterBar = True
        Me.C1Personen.GroupByCaption = "Drag a column header here to group by that column"
        Me.C1Personen.Images.Add(CType(resources.GetObject("C1Personen.Images"), System.Drawing.Image))
        Me.C1Personen.Location = New System.Drawing.Point(0, 25)
        Me.C1Personen.Name = "C1Personen"
        Me.C1Personen.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1Personen.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1Personen.PreviewInfo.ZoomFactor = 75.0R
        Me.C1Personen.PrintInfo.PageSettings = CType(resources.GetObject("C1Personen.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.C1Personen.Size = New System.Drawing.Size(744, 157)
        Me.C1Personen.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.ColumnNavigation
        Me.C1Personen.TabIndex = 10
        Me.C1Personen.Text = "C1TrueDBGrid1"
        Me.C1Personen.PropBag = resources.GetString("C1Personen.PropBag")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuePersonToolStripMenuItem, Me.PersonBearbeitenToolStripMenuItem, Me.EintragLöschenToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(170, 70)
        '
        'NeuePersonToolStripMenuItem
        '
        Me.NeuePersonToolStripMenuItem.Name = "NeuePersonToolStripMenuItem"
        Me.NeuePersonToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.NeuePersonToolStripMenuItem.Text = "&Neue Person"
        '
        'PersonBearbeitenToolStripMenuItem
        '
        Me.PersonBearbeitenToolStripMenuItem.Name = "PersonBearbeitenToolStripMenuItem"
        Me.PersonBearbeitenToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.PersonBearbeitenToolStripMenuItem.Text = "&Person bearbeiten"
        '
        'EintragLöschenToolStripMenuItem
        '
        Me.EintragLöschenToolStripMenuItem.Name = "EintragLöschenToolStripMenuItem"
        Me.EintragLöschenToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.EintragLöschenToolStripMenuItem.Text = "&Eintrag löschen"
        '
        'ThemaPerson
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.C1Personen)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "ThemaPerson"
        Me.Size = New System.Drawing.Size(744, 182)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.C1Personen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents C1Personen As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NeuePersonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PersonBearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EintragLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
