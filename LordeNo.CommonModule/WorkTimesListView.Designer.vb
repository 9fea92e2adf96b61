<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkTimesListView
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
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.InsertRowButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CopyButton = New System.Windows.Forms.Button()
        Me.IncludeRemarksCheckBox = New System.Windows.Forms.CheckBox()
        Me.MaxLengthNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ForOfficeCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SplitTimesCheckBox = New System.Windows.Forms.CheckBox()
        Me.LordeNoWorkspaceBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.WorkTimeDataGridView = New LordeNo.CommonModule.MyWorkTimesDataGridView()
        Me.DateStartDisplay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeStartDisplay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateEndDisplay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeEndDisplay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Activity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Remarks = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WorkTimeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.MaxLengthNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.LordeNoWorkspaceBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WorkTimeDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WorkTimeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DeleteButton
        '
        Me.DeleteButton.Location = New System.Drawing.Point(3, 3)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(75, 23)
        Me.DeleteButton.TabIndex = 2
        Me.DeleteButton.TabStop = False
        Me.DeleteButton.Text = "&Delete Row"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'InsertRowButton
        '
        Me.InsertRowButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InsertRowButton.Location = New System.Drawing.Point(766, 3)
        Me.InsertRowButton.Name = "InsertRowButton"
        Me.InsertRowButton.Size = New System.Drawing.Size(75, 23)
        Me.InsertRowButton.TabIndex = 3
        Me.InsertRowButton.TabStop = False
        Me.InsertRowButton.Text = "&Insert Row"
        Me.InsertRowButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(84, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "* indicates required fields."
        '
        'CopyButton
        '
        Me.CopyButton.Location = New System.Drawing.Point(170, 15)
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.Size = New System.Drawing.Size(57, 23)
        Me.CopyButton.TabIndex = 11
        Me.CopyButton.Text = "Copy"
        Me.CopyButton.UseVisualStyleBackColor = True
        '
        'IncludeRemarksCheckBox
        '
        Me.IncludeRemarksCheckBox.AutoSize = True
        Me.IncludeRemarksCheckBox.Checked = True
        Me.IncludeRemarksCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.IncludeRemarksCheckBox.Location = New System.Drawing.Point(9, 44)
        Me.IncludeRemarksCheckBox.Name = "IncludeRemarksCheckBox"
        Me.IncludeRemarksCheckBox.Size = New System.Drawing.Size(106, 17)
        Me.IncludeRemarksCheckBox.TabIndex = 13
        Me.IncludeRemarksCheckBox.Text = "Include Remarks"
        Me.IncludeRemarksCheckBox.UseVisualStyleBackColor = True
        '
        'MaxLengthNumericUpDown
        '
        Me.MaxLengthNumericUpDown.Location = New System.Drawing.Point(111, 18)
        Me.MaxLengthNumericUpDown.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.MaxLengthNumericUpDown.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.MaxLengthNumericUpDown.Name = "MaxLengthNumericUpDown"
        Me.MaxLengthNumericUpDown.Size = New System.Drawing.Size(47, 20)
        Me.MaxLengthNumericUpDown.TabIndex = 14
        Me.MaxLengthNumericUpDown.Value = New Decimal(New Integer() {65, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Maximum text width"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ForOfficeCheckBox)
        Me.GroupBox1.Controls.Add(Me.CopyButton)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.MaxLengthNumericUpDown)
        Me.GroupBox1.Controls.Add(Me.IncludeRemarksCheckBox)
        Me.GroupBox1.Location = New System.Drawing.Point(608, 445)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(233, 65)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Copy activities to the Windows clipboard:"
        '
        'ForOfficeCheckBox
        '
        Me.ForOfficeCheckBox.AutoSize = True
        Me.ForOfficeCheckBox.Checked = True
        Me.ForOfficeCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ForOfficeCheckBox.Location = New System.Drawing.Point(121, 44)
        Me.ForOfficeCheckBox.Name = "ForOfficeCheckBox"
        Me.ForOfficeCheckBox.Size = New System.Drawing.Size(108, 17)
        Me.ForOfficeCheckBox.TabIndex = 16
        Me.ForOfficeCheckBox.Text = "MS Office Format"
        Me.ForOfficeCheckBox.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(285, 454)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(317, 52)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Shortcuts:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Insert Row Below Current Row (Alt-i)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Delete Current R" & _
            "ow (Alt-d)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Double click Statement Text column header to toggle A" & _
            "LL CAPS."
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 480)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(264, 26)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Begin typing to REPLACE existing text of selected cell." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press F2 to EDIT existing text of " & _
            "selected cell."
        '
        'SplitTimesCheckBox
        '
        Me.SplitTimesCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitTimesCheckBox.AutoSize = True
        Me.SplitTimesCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.LordeNoWorkspaceBindingSource, "SplitTimes", True))
        Me.SplitTimesCheckBox.Location = New System.Drawing.Point(617, 421)
        Me.SplitTimesCheckBox.Name = "SplitTimesCheckBox"
        Me.SplitTimesCheckBox.Size = New System.Drawing.Size(191, 17)
        Me.SplitTimesCheckBox.TabIndex = 4
        Me.SplitTimesCheckBox.Text = "Split multi-day activities at midnight "
        Me.SplitTimesCheckBox.UseVisualStyleBackColor = True
        '
        'LordeNoWorkspaceBindingSource
        '
        Me.LordeNoWorkspaceBindingSource.DataSource = GetType(LordeNo.Library.LordeNoWorkspace)
        '
        'WorkTimeDataGridView
        '
        Me.WorkTimeDataGridView.AllowUserToAddRows = False
        Me.WorkTimeDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WorkTimeDataGridView.AutoGenerateColumns = False
        Me.WorkTimeDataGridView.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.WorkTimeDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DateStartDisplay, Me.TimeStartDisplay, Me.DateEndDisplay, Me.TimeEndDisplay, Me.Activity, Me.Remarks})
        Me.WorkTimeDataGridView.DataSource = Me.WorkTimeBindingSource
        Me.WorkTimeDataGridView.Location = New System.Drawing.Point(0, 32)
        Me.WorkTimeDataGridView.Name = "WorkTimeDataGridView"
        Me.WorkTimeDataGridView.Size = New System.Drawing.Size(844, 383)
        Me.WorkTimeDataGridView.TabIndex = 0
        '
        'DateStartDisplay
        '
        Me.DateStartDisplay.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DateStartDisplay.DataPropertyName = "DateStartDisplay"
        Me.DateStartDisplay.HeaderText = "Start Date*"
        Me.DateStartDisplay.MinimumWidth = 75
        Me.DateStartDisplay.Name = "DateStartDisplay"
        Me.DateStartDisplay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DateStartDisplay.Width = 75
        '
        'TimeStartDisplay
        '
        Me.TimeStartDisplay.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.TimeStartDisplay.DataPropertyName = "TimeStartDisplay"
        Me.TimeStartDisplay.HeaderText = "Start Time*"
        Me.TimeStartDisplay.MinimumWidth = 75
        Me.TimeStartDisplay.Name = "TimeStartDisplay"
        Me.TimeStartDisplay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TimeStartDisplay.Width = 75
        '
        'DateEndDisplay
        '
        Me.DateEndDisplay.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DateEndDisplay.DataPropertyName = "DateEndDisplay"
        Me.DateEndDisplay.HeaderText = "End Date"
        Me.DateEndDisplay.MinimumWidth = 75
        Me.DateEndDisplay.Name = "DateEndDisplay"
        Me.DateEndDisplay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DateEndDisplay.Width = 75
        '
        'TimeEndDisplay
        '
        Me.TimeEndDisplay.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.TimeEndDisplay.DataPropertyName = "TimeEndDisplay"
        Me.TimeEndDisplay.HeaderText = "End Time"
        Me.TimeEndDisplay.MinimumWidth = 75
        Me.TimeEndDisplay.Name = "TimeEndDisplay"
        Me.TimeEndDisplay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TimeEndDisplay.Width = 75
        '
        'Activity
        '
        Me.Activity.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Activity.DataPropertyName = "Activity"
        Me.Activity.HeaderText = "Activity*"
        Me.Activity.MinimumWidth = 100
        Me.Activity.Name = "Activity"
        Me.Activity.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Remarks
        '
        Me.Remarks.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Remarks.DataPropertyName = "Remarks"
        Me.Remarks.HeaderText = "Remarks"
        Me.Remarks.MinimumWidth = 100
        Me.Remarks.Name = "Remarks"
        Me.Remarks.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'WorkTimeBindingSource
        '
        Me.WorkTimeBindingSource.DataSource = GetType(LordeNo.Library.WorkTime)
        '
        'WorkTimesListView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitTimesCheckBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.InsertRowButton)
        Me.Controls.Add(Me.WorkTimeDataGridView)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.Label1)
        Me.Name = "WorkTimesListView"
        Me.Size = New System.Drawing.Size(844, 513)
        CType(Me.MaxLengthNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.LordeNoWorkspaceBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WorkTimeDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WorkTimeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents WorkTimeBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WorkTimeDataGridView As MyWorkTimesDataGridView
    Friend WithEvents InsertRowButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CopyButton As System.Windows.Forms.Button
    Friend WithEvents IncludeRemarksCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MaxLengthNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ForOfficeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SplitTimesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LordeNoWorkspaceBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DateStartDisplay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimeStartDisplay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DateEndDisplay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimeEndDisplay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Activity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Remarks As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
