<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatementBuilder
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
        Me.ButtonBar1 = New TXTextControl.ButtonBar
        Me.RulerBar1 = New TXTextControl.RulerBar
        Me.StatusBar1 = New TXTextControl.StatusBar
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.TextControl1 = New LordeNo.CommonModule.MyTXTextControl
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.CutTsb = New System.Windows.Forms.ToolStripButton
        Me.CopyTsb = New System.Windows.Forms.ToolStripButton
        Me.PasteTsb = New System.Windows.Forms.ToolStripButton
        Me.FindTsb = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.UndoTsb = New System.Windows.Forms.ToolStripButton
        Me.RedoTsb = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.FontColorTsb = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.InsertImageTsb = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.TablePropertiesTsb = New System.Windows.Forms.ToolStripButton
        Me.AddTableTsb = New System.Windows.Forms.ToolStripButton
        Me.InsertColumnLeftTsb = New System.Windows.Forms.ToolStripButton
        Me.InsertColumnRightTsb = New System.Windows.Forms.ToolStripButton
        Me.InsertRowAboveTsb = New System.Windows.Forms.ToolStripButton
        Me.InsertRowBelowTsb = New System.Windows.Forms.ToolStripButton
        Me.DeleteColumnTsb = New System.Windows.Forms.ToolStripButton
        Me.DeleteRowTsb = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FieldListComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.InsertFieldTsb = New System.Windows.Forms.ToolStripButton
        Me.DeleteFieldTsb = New System.Windows.Forms.ToolStripButton
        Me.FieldsToolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.HeaderFooterPropertiesTsb = New System.Windows.Forms.ToolStripButton
        Me.FirstPageHeaderTsb = New System.Windows.Forms.ToolStripButton
        Me.FirstPageFooterTsb = New System.Windows.Forms.ToolStripButton
        Me.PageHeaderTsb = New System.Windows.Forms.ToolStripButton
        Me.PageFooterTsb = New System.Windows.Forms.ToolStripButton
        Me.MergeTss = New System.Windows.Forms.ToolStripSeparator
        Me.AutoMergeTsb = New System.Windows.Forms.ToolStripButton
        Me.MergeStatementTsb = New System.Windows.Forms.ToolStripButton
        Me.TextControl2 = New LordeNo.CommonModule.MyTXTextControl
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonBar1
        '
        Me.ButtonBar1.ButtonOffsets = New Integer() {5, 0, 10, 0, 0, 10, 0, 0, 0, 10, 0, 10, 10, 0, 0, 0, 0, 0, 0, 0, 0}
        Me.ButtonBar1.ButtonPositions = New TXTextControl.Button() {CType(1, TXTextControl.Button), CType(2, TXTextControl.Button), CType(11, TXTextControl.Button), CType(12, TXTextControl.Button), CType(13, TXTextControl.Button), CType(21, TXTextControl.Button), CType(22, TXTextControl.Button), CType(23, TXTextControl.Button), CType(24, TXTextControl.Button), CType(32, TXTextControl.Button), CType(33, TXTextControl.Button), CType(3, TXTextControl.Button), CType(31, TXTextControl.Button), CType(34, TXTextControl.Button), CType(0, TXTextControl.Button), CType(0, TXTextControl.Button), CType(0, TXTextControl.Button), CType(0, TXTextControl.Button), CType(0, TXTextControl.Button), CType(0, TXTextControl.Button), CType(0, TXTextControl.Button)}
        Me.ButtonBar1.ButtonSeparators = New Boolean() {False, False, True, False, False, True, False, False, False, True, False, True, True, False, False, False, False, False, False, False, False}
        Me.ButtonBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonBar1.Location = New System.Drawing.Point(0, 25)
        Me.ButtonBar1.Name = "ButtonBar1"
        Me.ButtonBar1.Size = New System.Drawing.Size(909, 28)
        Me.ButtonBar1.TabIndex = 1
        Me.ButtonBar1.Text = "ButtonBar1"
        '
        'RulerBar1
        '
        Me.RulerBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RulerBar1.Location = New System.Drawing.Point(0, 53)
        Me.RulerBar1.Name = "RulerBar1"
        Me.RulerBar1.Size = New System.Drawing.Size(909, 25)
        Me.RulerBar1.TabIndex = 2
        Me.RulerBar1.Text = "RulerBar1"
        '
        'StatusBar1
        '
        Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar1.Location = New System.Drawing.Point(0, 578)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(909, 19)
        Me.StatusBar1.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.TextControl1)
        Me.Panel1.Controls.Add(Me.StatusBar1)
        Me.Panel1.Controls.Add(Me.RulerBar1)
        Me.Panel1.Controls.Add(Me.ButtonBar1)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Controls.Add(Me.TextControl2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(909, 597)
        Me.Panel1.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.ProgressBar1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 78)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(909, 500)
        Me.Panel2.TabIndex = 7
        Me.Panel2.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(366, 206)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(177, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Merging Statement..."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ProgressBar1.Location = New System.Drawing.Point(307, 239)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(294, 22)
        Me.ProgressBar1.TabIndex = 0
        '
        'TextControl1
        '
        Me.TextControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextControl1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.TextControl1.Location = New System.Drawing.Point(0, 78)
        Me.TextControl1.Name = "TextControl1"
        Me.TextControl1.Size = New System.Drawing.Size(909, 500)
        Me.TextControl1.TabIndex = 0
        Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutTsb, Me.CopyTsb, Me.PasteTsb, Me.FindTsb, Me.ToolStripSeparator4, Me.UndoTsb, Me.RedoTsb, Me.ToolStripSeparator5, Me.FontColorTsb, Me.ToolStripSeparator7, Me.InsertImageTsb, Me.ToolStripSeparator6, Me.TablePropertiesTsb, Me.AddTableTsb, Me.InsertColumnLeftTsb, Me.InsertColumnRightTsb, Me.InsertRowAboveTsb, Me.InsertRowBelowTsb, Me.DeleteColumnTsb, Me.DeleteRowTsb, Me.ToolStripSeparator1, Me.FieldListComboBox, Me.InsertFieldTsb, Me.DeleteFieldTsb, Me.FieldsToolStripSeparator, Me.HeaderFooterPropertiesTsb, Me.FirstPageHeaderTsb, Me.FirstPageFooterTsb, Me.PageHeaderTsb, Me.PageFooterTsb, Me.MergeTss, Me.AutoMergeTsb, Me.MergeStatementTsb})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(2, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(909, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'CutTsb
        '
        Me.CutTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutTsb.Image = My.Resources.Resources.CutHS
        Me.CutTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutTsb.Name = "CutTsb"
        Me.CutTsb.Size = New System.Drawing.Size(23, 22)
        Me.CutTsb.Text = "ToolStripButton10"
        Me.CutTsb.ToolTipText = "Cut"
        '
        'CopyTsb
        '
        Me.CopyTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyTsb.Image = My.Resources.Resources.CopyHS
        Me.CopyTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyTsb.Name = "CopyTsb"
        Me.CopyTsb.Size = New System.Drawing.Size(23, 22)
        Me.CopyTsb.Text = "ToolStripButton9"
        Me.CopyTsb.ToolTipText = "Copy"
        '
        'PasteTsb
        '
        Me.PasteTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteTsb.Image = My.Resources.Resources.PasteHS
        Me.PasteTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteTsb.Name = "PasteTsb"
        Me.PasteTsb.Size = New System.Drawing.Size(23, 22)
        Me.PasteTsb.Text = "ToolStripButton21"
        Me.PasteTsb.ToolTipText = "Paste"
        '
        'FindTsb
        '
        Me.FindTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FindTsb.Image = My.Resources.Resources.FindHS
        Me.FindTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FindTsb.Name = "FindTsb"
        Me.FindTsb.Size = New System.Drawing.Size(23, 22)
        Me.FindTsb.Text = "ToolStripButton18"
        Me.FindTsb.ToolTipText = "Find"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'UndoTsb
        '
        Me.UndoTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UndoTsb.Image = My.Resources.Resources.Edit_UndoHS
        Me.UndoTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UndoTsb.Name = "UndoTsb"
        Me.UndoTsb.Size = New System.Drawing.Size(23, 22)
        Me.UndoTsb.Text = "ToolStripButton17"
        Me.UndoTsb.ToolTipText = "Undo"
        '
        'RedoTsb
        '
        Me.RedoTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RedoTsb.Image = My.Resources.Resources.Edit_RedoHS
        Me.RedoTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RedoTsb.Name = "RedoTsb"
        Me.RedoTsb.Size = New System.Drawing.Size(23, 22)
        Me.RedoTsb.Text = "ToolStripButton16"
        Me.RedoTsb.ToolTipText = "Redo"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'FontColorTsb
        '
        Me.FontColorTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FontColorTsb.Image = My.Resources.Resources.ColorHS
        Me.FontColorTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FontColorTsb.Name = "FontColorTsb"
        Me.FontColorTsb.Size = New System.Drawing.Size(23, 22)
        Me.FontColorTsb.Text = "ToolStripButton8"
        Me.FontColorTsb.ToolTipText = "Font Color"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'InsertImageTsb
        '
        Me.InsertImageTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InsertImageTsb.Image = My.Resources.Resources.InsertPictureHS
        Me.InsertImageTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.InsertImageTsb.Name = "InsertImageTsb"
        Me.InsertImageTsb.Size = New System.Drawing.Size(23, 22)
        Me.InsertImageTsb.Text = "ToolStripButton20"
        Me.InsertImageTsb.ToolTipText = "Insert Image"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'TablePropertiesTsb
        '
        Me.TablePropertiesTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TablePropertiesTsb.Image = My.Resources.Resources.TablePropertiesHS
        Me.TablePropertiesTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TablePropertiesTsb.Name = "TablePropertiesTsb"
        Me.TablePropertiesTsb.Size = New System.Drawing.Size(23, 22)
        Me.TablePropertiesTsb.Text = "ToolStripButton12"
        Me.TablePropertiesTsb.ToolTipText = "Table Properties"
        '
        'AddTableTsb
        '
        Me.AddTableTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddTableTsb.Image = My.Resources.Resources.AddTableHS
        Me.AddTableTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddTableTsb.Name = "AddTableTsb"
        Me.AddTableTsb.Size = New System.Drawing.Size(23, 22)
        Me.AddTableTsb.Text = "ToolStripButton3"
        Me.AddTableTsb.ToolTipText = "Add Table"
        '
        'InsertColumnLeftTsb
        '
        Me.InsertColumnLeftTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InsertColumnLeftTsb.Image = My.Resources.Resources.InsertColumnLeft
        Me.InsertColumnLeftTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.InsertColumnLeftTsb.Name = "InsertColumnLeftTsb"
        Me.InsertColumnLeftTsb.Size = New System.Drawing.Size(23, 22)
        Me.InsertColumnLeftTsb.Text = "ToolStripButton1"
        Me.InsertColumnLeftTsb.ToolTipText = "Insert Column to the Left"
        '
        'InsertColumnRightTsb
        '
        Me.InsertColumnRightTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InsertColumnRightTsb.Image = My.Resources.Resources.InsertColumnRight
        Me.InsertColumnRightTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.InsertColumnRightTsb.Name = "InsertColumnRightTsb"
        Me.InsertColumnRightTsb.Size = New System.Drawing.Size(23, 22)
        Me.InsertColumnRightTsb.Text = "ToolStripButton2"
        Me.InsertColumnRightTsb.ToolTipText = "Insert Column to the Right"
        '
        'InsertRowAboveTsb
        '
        Me.InsertRowAboveTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InsertRowAboveTsb.Image = My.Resources.Resources.InsertRowAbove
        Me.InsertRowAboveTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.InsertRowAboveTsb.Name = "InsertRowAboveTsb"
        Me.InsertRowAboveTsb.Size = New System.Drawing.Size(23, 22)
        Me.InsertRowAboveTsb.Text = "ToolStripButton3"
        Me.InsertRowAboveTsb.ToolTipText = "Insert Row Above"
        '
        'InsertRowBelowTsb
        '
        Me.InsertRowBelowTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InsertRowBelowTsb.Image = My.Resources.Resources.InsertRowBelow
        Me.InsertRowBelowTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.InsertRowBelowTsb.Name = "InsertRowBelowTsb"
        Me.InsertRowBelowTsb.Size = New System.Drawing.Size(23, 22)
        Me.InsertRowBelowTsb.Text = "ToolStripButton4"
        Me.InsertRowBelowTsb.ToolTipText = "Insert Row Below"
        '
        'DeleteColumnTsb
        '
        Me.DeleteColumnTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteColumnTsb.Image = My.Resources.Resources.DeleteColumn
        Me.DeleteColumnTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteColumnTsb.Name = "DeleteColumnTsb"
        Me.DeleteColumnTsb.Size = New System.Drawing.Size(23, 22)
        Me.DeleteColumnTsb.Text = "ToolStripButton6"
        Me.DeleteColumnTsb.ToolTipText = "Delete Column"
        '
        'DeleteRowTsb
        '
        Me.DeleteRowTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteRowTsb.Image = My.Resources.Resources.DeleteRow
        Me.DeleteRowTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteRowTsb.Name = "DeleteRowTsb"
        Me.DeleteRowTsb.Size = New System.Drawing.Size(23, 22)
        Me.DeleteRowTsb.Text = "ToolStripButton7"
        Me.DeleteRowTsb.ToolTipText = "Delete Row"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'FieldListComboBox
        '
        Me.FieldListComboBox.DropDownHeight = 1000
        Me.FieldListComboBox.DropDownWidth = 500
        Me.FieldListComboBox.Font = New System.Drawing.Font("Courier New", 8.0!)
        Me.FieldListComboBox.IntegralHeight = False
        Me.FieldListComboBox.MaxDropDownItems = 30
        Me.FieldListComboBox.Name = "FieldListComboBox"
        Me.FieldListComboBox.Size = New System.Drawing.Size(100, 25)
        '
        'InsertFieldTsb
        '
        Me.InsertFieldTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InsertFieldTsb.Image = My.Resources.Resources.InsertField
        Me.InsertFieldTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.InsertFieldTsb.Name = "InsertFieldTsb"
        Me.InsertFieldTsb.Size = New System.Drawing.Size(23, 22)
        Me.InsertFieldTsb.Text = "ToolStripButton5"
        Me.InsertFieldTsb.ToolTipText = "Insert Field"
        '
        'DeleteFieldTsb
        '
        Me.DeleteFieldTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteFieldTsb.Image = My.Resources.Resources.DeleteHS
        Me.DeleteFieldTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteFieldTsb.Name = "DeleteFieldTsb"
        Me.DeleteFieldTsb.Size = New System.Drawing.Size(23, 22)
        Me.DeleteFieldTsb.Text = "Delete Field"
        Me.DeleteFieldTsb.ToolTipText = "Delete Field"
        '
        'FieldsToolStripSeparator
        '
        Me.FieldsToolStripSeparator.Name = "FieldsToolStripSeparator"
        Me.FieldsToolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'HeaderFooterPropertiesTsb
        '
        Me.HeaderFooterPropertiesTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HeaderFooterPropertiesTsb.Image = My.Resources.Resources.HeaderFooterProperties
        Me.HeaderFooterPropertiesTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HeaderFooterPropertiesTsb.Name = "HeaderFooterPropertiesTsb"
        Me.HeaderFooterPropertiesTsb.Size = New System.Drawing.Size(23, 22)
        Me.HeaderFooterPropertiesTsb.Text = "ToolStripButton19"
        Me.HeaderFooterPropertiesTsb.ToolTipText = "Header/Footer Properties"
        '
        'FirstPageHeaderTsb
        '
        Me.FirstPageHeaderTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FirstPageHeaderTsb.Image = My.Resources.Resources.FirstPageHeader
        Me.FirstPageHeaderTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FirstPageHeaderTsb.Name = "FirstPageHeaderTsb"
        Me.FirstPageHeaderTsb.Size = New System.Drawing.Size(23, 22)
        Me.FirstPageHeaderTsb.Text = "ToolStripButton1"
        Me.FirstPageHeaderTsb.ToolTipText = "Edit First Page Header"
        '
        'FirstPageFooterTsb
        '
        Me.FirstPageFooterTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FirstPageFooterTsb.Image = My.Resources.Resources.FirstPageFooter
        Me.FirstPageFooterTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FirstPageFooterTsb.Name = "FirstPageFooterTsb"
        Me.FirstPageFooterTsb.Size = New System.Drawing.Size(23, 22)
        Me.FirstPageFooterTsb.Text = "ToolStripButton2"
        Me.FirstPageFooterTsb.ToolTipText = "Edit First Page Footer"
        '
        'PageHeaderTsb
        '
        Me.PageHeaderTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PageHeaderTsb.Image = My.Resources.Resources.PageHeader
        Me.PageHeaderTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PageHeaderTsb.Name = "PageHeaderTsb"
        Me.PageHeaderTsb.Size = New System.Drawing.Size(23, 22)
        Me.PageHeaderTsb.Text = "ToolStripButton3"
        Me.PageHeaderTsb.ToolTipText = "Edit Page Header"
        '
        'PageFooterTsb
        '
        Me.PageFooterTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PageFooterTsb.Image = My.Resources.Resources.PageFooter
        Me.PageFooterTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PageFooterTsb.Name = "PageFooterTsb"
        Me.PageFooterTsb.Size = New System.Drawing.Size(23, 22)
        Me.PageFooterTsb.Text = "ToolStripButton4"
        Me.PageFooterTsb.ToolTipText = "Edit Page Footer"
        '
        'MergeTss
        '
        Me.MergeTss.Name = "MergeTss"
        Me.MergeTss.Size = New System.Drawing.Size(6, 25)
        '
        'AutoMergeTsb
        '
        Me.AutoMergeTsb.Image = My.Resources.Resources.AutoMergeOn
        Me.AutoMergeTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AutoMergeTsb.Name = "AutoMergeTsb"
        Me.AutoMergeTsb.Size = New System.Drawing.Size(111, 22)
        Me.AutoMergeTsb.Tag = "ON"
        Me.AutoMergeTsb.Text = "Auto Merge is ON"
        Me.AutoMergeTsb.ToolTipText = "Toggle Auto Merge"
        '
        'MergeStatementTsb
        '
        Me.MergeStatementTsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MergeStatementTsb.Image = My.Resources.Resources.Refresh
        Me.MergeStatementTsb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MergeStatementTsb.Name = "MergeStatementTsb"
        Me.MergeStatementTsb.Size = New System.Drawing.Size(23, 22)
        Me.MergeStatementTsb.Text = "ToolStripButton1"
        Me.MergeStatementTsb.ToolTipText = "Merge Statement Now"
        '
        'TextControl2
        '
        Me.TextControl2.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.TextControl2.Location = New System.Drawing.Point(518, 389)
        Me.TextControl2.Name = "TextControl2"
        Me.TextControl2.Size = New System.Drawing.Size(26, 18)
        Me.TextControl2.TabIndex = 6
        Me.TextControl2.TabStop = False
        '
        'StatementBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.MinimumSize = New System.Drawing.Size(748, 0)
        Me.Name = "StatementBuilder"
        Me.Size = New System.Drawing.Size(909, 597)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextControl1 As LordeNo.CommonModule.MyTXTextControl
    Friend WithEvents ButtonBar1 As TXTextControl.ButtonBar
    Friend WithEvents RulerBar1 As TXTextControl.RulerBar
    Friend WithEvents StatusBar1 As TXTextControl.StatusBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents AddTableTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents InsertColumnLeftTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents InsertColumnRightTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents InsertRowAboveTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents InsertRowBelowTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents InsertFieldTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteColumnTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteRowTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents FontColorTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents CutTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TablePropertiesTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents FieldsToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RedoTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents UndoTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents FindTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents HeaderFooterPropertiesTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents InsertImageTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FieldListComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents DeleteFieldTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextControl2 As LordeNo.CommonModule.MyTXTextControl
    Friend WithEvents FirstPageHeaderTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents FirstPageFooterTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents PageHeaderTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents PageFooterTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MergeTss As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MergeStatementTsb As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents AutoMergeTsb As System.Windows.Forms.ToolStripButton

End Class
