<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LayTimesListView
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim VesselOnDemurrageOverrideLabel1 As System.Windows.Forms.Label
        Dim DemurrageRateLabel As System.Windows.Forms.Label
        Dim DespatchRateLabel As System.Windows.Forms.Label
        Dim CargoRateLabel As System.Windows.Forms.Label
        Dim CargoQuantityLabel As System.Windows.Forms.Label
        Dim FreeTimeEndOverrideLabel As System.Windows.Forms.Label
        Dim AmountDueOverrideLabel As System.Windows.Forms.Label
        Dim FreeTimeDaysLabel As System.Windows.Forms.Label
        Dim FreeTimeHoursLabel As System.Windows.Forms.Label
        Dim FreeTimeMinutesLabel As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Dim OverrideAmountDueLabel As System.Windows.Forms.Label
        Dim Label4 As System.Windows.Forms.Label
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DeleteRowButton = New System.Windows.Forms.Button()
        Me.InsertRowButton = New System.Windows.Forms.Button()
        Me.WorkTimeDataGridView = New LordeNo.CommonModule.MyLaytimesDataGridView()
        Me.DateStartDisplay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeStartDisplay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Activity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Remarks = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FreeTimePercentDisplay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OnStatement = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.LaytimePercentDisplay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatementText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WorkTimeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.SplitTimesCheckBox = New System.Windows.Forms.CheckBox()
        Me.LordeNoWorkspaceBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CargoQuantityTextBox = New System.Windows.Forms.TextBox()
        Me.DemurrageRateTextBox = New System.Windows.Forms.TextBox()
        Me.DespatchRateTextBox = New System.Windows.Forms.TextBox()
        Me.FreeTimeMinutesTextBox = New System.Windows.Forms.TextBox()
        Me.CargoRateTextBox = New System.Windows.Forms.TextBox()
        Me.FreeTimeHoursTextBox = New System.Windows.Forms.TextBox()
        Me.FreeTimeDaysTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TimeUsedLabel = New System.Windows.Forms.Label()
        Me.TimeAllowedLabel = New System.Windows.Forms.Label()
        Me.AmountDueLabel = New System.Windows.Forms.Label()
        Me.TimeLostLabel = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OverrideAmountDueCheckBox = New System.Windows.Forms.CheckBox()
        Me.VesselOnDemurrageOverrideTextBox1 = New System.Windows.Forms.TextBox()
        Me.FreeTimeEndOverrideTextBox = New System.Windows.Forms.TextBox()
        Me.AmountDueOverrideTextBox = New System.Windows.Forms.TextBox()
        Me.CalculateButton = New LordeNo.CommonModule.AlertButton()
        Me.BindingSourceRefresh1 = New Csla.Windows.BindingSourceRefresh(Me.components)
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label7 = New System.Windows.Forms.Label()
        VesselOnDemurrageOverrideLabel1 = New System.Windows.Forms.Label()
        DemurrageRateLabel = New System.Windows.Forms.Label()
        DespatchRateLabel = New System.Windows.Forms.Label()
        CargoRateLabel = New System.Windows.Forms.Label()
        CargoQuantityLabel = New System.Windows.Forms.Label()
        FreeTimeEndOverrideLabel = New System.Windows.Forms.Label()
        AmountDueOverrideLabel = New System.Windows.Forms.Label()
        FreeTimeDaysLabel = New System.Windows.Forms.Label()
        FreeTimeHoursLabel = New System.Windows.Forms.Label()
        FreeTimeMinutesLabel = New System.Windows.Forms.Label()
        Label3 = New System.Windows.Forms.Label()
        OverrideAmountDueLabel = New System.Windows.Forms.Label()
        Label4 = New System.Windows.Forms.Label()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.WorkTimeDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WorkTimeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LordeNoWorkspaceBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'VesselOnDemurrageOverrideLabel1
        '
        VesselOnDemurrageOverrideLabel1.AutoSize = True
        VesselOnDemurrageOverrideLabel1.Location = New System.Drawing.Point(6, 74)
        VesselOnDemurrageOverrideLabel1.Name = "VesselOnDemurrageOverrideLabel1"
        VesselOnDemurrageOverrideLabel1.Size = New System.Drawing.Size(133, 13)
        VesselOnDemurrageOverrideLabel1.TabIndex = 8
        VesselOnDemurrageOverrideLabel1.Text = "On Demurrage Date/Time:"
        '
        'DemurrageRateLabel
        '
        DemurrageRateLabel.AutoSize = True
        DemurrageRateLabel.Location = New System.Drawing.Point(9, 74)
        DemurrageRateLabel.Name = "DemurrageRateLabel"
        DemurrageRateLabel.Size = New System.Drawing.Size(88, 13)
        DemurrageRateLabel.TabIndex = 9
        DemurrageRateLabel.Text = "Demurrage Rate:"
        '
        'DespatchRateLabel
        '
        DespatchRateLabel.AutoSize = True
        DespatchRateLabel.Location = New System.Drawing.Point(9, 100)
        DespatchRateLabel.Name = "DespatchRateLabel"
        DespatchRateLabel.Size = New System.Drawing.Size(82, 13)
        DespatchRateLabel.TabIndex = 10
        DespatchRateLabel.Text = "Despatch Rate:"
        '
        'CargoRateLabel
        '
        CargoRateLabel.AutoSize = True
        CargoRateLabel.Location = New System.Drawing.Point(9, 48)
        CargoRateLabel.Name = "CargoRateLabel"
        CargoRateLabel.Size = New System.Drawing.Size(92, 13)
        CargoRateLabel.TabIndex = 11
        CargoRateLabel.Text = "Load/Disch Rate:"
        '
        'CargoQuantityLabel
        '
        CargoQuantityLabel.AutoSize = True
        CargoQuantityLabel.Location = New System.Drawing.Point(9, 22)
        CargoQuantityLabel.Name = "CargoQuantityLabel"
        CargoQuantityLabel.Size = New System.Drawing.Size(80, 13)
        CargoQuantityLabel.TabIndex = 12
        CargoQuantityLabel.Text = "Cargo Quantity:"
        '
        'FreeTimeEndOverrideLabel
        '
        FreeTimeEndOverrideLabel.AutoSize = True
        FreeTimeEndOverrideLabel.Location = New System.Drawing.Point(6, 48)
        FreeTimeEndOverrideLabel.Name = "FreeTimeEndOverrideLabel"
        FreeTimeEndOverrideLabel.Size = New System.Drawing.Size(133, 13)
        FreeTimeEndOverrideLabel.TabIndex = 24
        FreeTimeEndOverrideLabel.Text = "Free Time End Date/Time:"
        '
        'AmountDueOverrideLabel
        '
        AmountDueOverrideLabel.AutoSize = True
        AmountDueOverrideLabel.Location = New System.Drawing.Point(6, 126)
        AmountDueOverrideLabel.Name = "AmountDueOverrideLabel"
        AmountDueOverrideLabel.Size = New System.Drawing.Size(129, 13)
        AmountDueOverrideLabel.TabIndex = 25
        AmountDueOverrideLabel.Text = "+ Demurrage, - Despatch:"
        '
        'FreeTimeDaysLabel
        '
        FreeTimeDaysLabel.AutoSize = True
        FreeTimeDaysLabel.Location = New System.Drawing.Point(9, 126)
        FreeTimeDaysLabel.Name = "FreeTimeDaysLabel"
        FreeTimeDaysLabel.Size = New System.Drawing.Size(97, 13)
        FreeTimeDaysLabel.TabIndex = 26
        FreeTimeDaysLabel.Text = "Free Time Allowed:"
        '
        'FreeTimeHoursLabel
        '
        FreeTimeHoursLabel.AutoSize = True
        FreeTimeHoursLabel.Location = New System.Drawing.Point(155, 126)
        FreeTimeHoursLabel.Name = "FreeTimeHoursLabel"
        FreeTimeHoursLabel.Size = New System.Drawing.Size(29, 13)
        FreeTimeHoursLabel.TabIndex = 27
        FreeTimeHoursLabel.Text = "days"
        '
        'FreeTimeMinutesLabel
        '
        FreeTimeMinutesLabel.AutoSize = True
        FreeTimeMinutesLabel.Location = New System.Drawing.Point(155, 178)
        FreeTimeMinutesLabel.Name = "FreeTimeMinutesLabel"
        FreeTimeMinutesLabel.Size = New System.Drawing.Size(43, 13)
        FreeTimeMinutesLabel.TabIndex = 28
        FreeTimeMinutesLabel.Text = "minutes"
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(155, 152)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(33, 13)
        Label3.TabIndex = 30
        Label3.Text = "hours"
        '
        'OverrideAmountDueLabel
        '
        OverrideAmountDueLabel.AutoSize = True
        OverrideAmountDueLabel.Location = New System.Drawing.Point(6, 100)
        OverrideAmountDueLabel.Name = "OverrideAmountDueLabel"
        OverrideAmountDueLabel.Size = New System.Drawing.Size(112, 13)
        OverrideAmountDueLabel.TabIndex = 26
        OverrideAmountDueLabel.Text = "Override Amount Due:"
        '
        'Label4
        '
        Label4.AutoSize = True
        Label4.Location = New System.Drawing.Point(153, 22)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(102, 13)
        Label4.TabIndex = 28
        Label4.Text = "(mm/dd/yyyy hhmm)"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DeleteRowButton)
        Me.SplitContainer1.Panel1.Controls.Add(Me.InsertRowButton)
        Me.SplitContainer1.Panel1.Controls.Add(Me.WorkTimeDataGridView)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitTimesCheckBox)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CalculateButton)
        Me.SplitContainer1.Size = New System.Drawing.Size(994, 784)
        Me.SplitContainer1.SplitterDistance = 555
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.TabStop = False
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(401, 521)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Shortcuts:"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(789, 521)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 26)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "-Insert Row Below Current Row (Alt-i)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Delete Current Row (Alt-d)"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 521)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(264, 26)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Begin typing to REPLACE existing text of selected cell." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press F2 to EDIT" & _
            " existing text of selected cell."
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(438, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "* indicates required fields."
        '
        'DeleteRowButton
        '
        Me.DeleteRowButton.Location = New System.Drawing.Point(3, 3)
        Me.DeleteRowButton.Name = "DeleteRowButton"
        Me.DeleteRowButton.Size = New System.Drawing.Size(75, 23)
        Me.DeleteRowButton.TabIndex = 1
        Me.DeleteRowButton.TabStop = False
        Me.DeleteRowButton.Text = "&Delete Row"
        Me.DeleteRowButton.UseVisualStyleBackColor = True
        '
        'InsertRowButton
        '
        Me.InsertRowButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InsertRowButton.Location = New System.Drawing.Point(914, 3)
        Me.InsertRowButton.Name = "InsertRowButton"
        Me.InsertRowButton.Size = New System.Drawing.Size(75, 23)
        Me.InsertRowButton.TabIndex = 2
        Me.InsertRowButton.TabStop = False
        Me.InsertRowButton.Text = "&Insert Row"
        Me.InsertRowButton.UseVisualStyleBackColor = True
        '
        'WorkTimeDataGridView
        '
        Me.WorkTimeDataGridView.AllowUserToAddRows = False
        Me.WorkTimeDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WorkTimeDataGridView.AutoGenerateColumns = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.WorkTimeDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.WorkTimeDataGridView.ColumnHeadersHeight = 40
        Me.WorkTimeDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DateStartDisplay, Me.TimeStartDisplay, Me.Activity, Me.Remarks, Me.FreeTimePercentDisplay, Me.OnStatement, Me.LaytimePercentDisplay, Me.StatementText})
        Me.WorkTimeDataGridView.DataSource = Me.WorkTimeBindingSource
        Me.WorkTimeDataGridView.Location = New System.Drawing.Point(3, 32)
        Me.WorkTimeDataGridView.Name = "WorkTimeDataGridView"
        Me.WorkTimeDataGridView.Size = New System.Drawing.Size(986, 486)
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
        'Activity
        '
        Me.Activity.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Activity.DataPropertyName = "Activity"
        Me.Activity.HeaderText = "Activity*"
        Me.Activity.MinimumWidth = 100
        Me.Activity.Name = "Activity"
        Me.Activity.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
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
        'FreeTimePercentDisplay
        '
        Me.FreeTimePercentDisplay.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.FreeTimePercentDisplay.DataPropertyName = "FreeTimePercentDisplay"
        Me.FreeTimePercentDisplay.HeaderText = "Free Time % to Count"
        Me.FreeTimePercentDisplay.MinimumWidth = 70
        Me.FreeTimePercentDisplay.Name = "FreeTimePercentDisplay"
        Me.FreeTimePercentDisplay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.FreeTimePercentDisplay.Width = 70
        '
        'OnStatement
        '
        Me.OnStatement.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.OnStatement.DataPropertyName = "OnStatement"
        Me.OnStatement.HeaderText = "On Statement"
        Me.OnStatement.MinimumWidth = 70
        Me.OnStatement.Name = "OnStatement"
        Me.OnStatement.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.OnStatement.Width = 70
        '
        'LaytimePercentDisplay
        '
        Me.LaytimePercentDisplay.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.LaytimePercentDisplay.DataPropertyName = "LaytimePercentDisplay"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.LaytimePercentDisplay.DefaultCellStyle = DataGridViewCellStyle5
        Me.LaytimePercentDisplay.HeaderText = "Laytime % to Count"
        Me.LaytimePercentDisplay.MinimumWidth = 70
        Me.LaytimePercentDisplay.Name = "LaytimePercentDisplay"
        Me.LaytimePercentDisplay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.LaytimePercentDisplay.Width = 70
        '
        'StatementText
        '
        Me.StatementText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.StatementText.DataPropertyName = "StatementText"
        Me.StatementText.HeaderText = "Statement Text"
        Me.StatementText.MinimumWidth = 100
        Me.StatementText.Name = "StatementText"
        Me.StatementText.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'WorkTimeBindingSource
        '
        Me.WorkTimeBindingSource.DataSource = GetType(LordeNo.Library.WorkTime)
        Me.BindingSourceRefresh1.SetReadValuesOnChange(Me.WorkTimeBindingSource, True)
        '
        'SplitTimesCheckBox
        '
        Me.SplitTimesCheckBox.AutoSize = True
        Me.SplitTimesCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.LordeNoWorkspaceBindingSource, "SplitTimes", True))
        Me.SplitTimesCheckBox.Location = New System.Drawing.Point(250, 167)
        Me.SplitTimesCheckBox.Name = "SplitTimesCheckBox"
        Me.SplitTimesCheckBox.Size = New System.Drawing.Size(191, 17)
        Me.SplitTimesCheckBox.TabIndex = 2
        Me.SplitTimesCheckBox.Text = "Split multi-day activities at midnight "
        Me.SplitTimesCheckBox.UseVisualStyleBackColor = True
        Me.SplitTimesCheckBox.Visible = False
        '
        'LordeNoWorkspaceBindingSource
        '
        Me.LordeNoWorkspaceBindingSource.DataSource = GetType(LordeNo.Library.LordeNoWorkspace)
        Me.BindingSourceRefresh1.SetReadValuesOnChange(Me.LordeNoWorkspaceBindingSource, True)
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CargoQuantityTextBox)
        Me.GroupBox3.Controls.Add(Me.DemurrageRateTextBox)
        Me.GroupBox3.Controls.Add(DemurrageRateLabel)
        Me.GroupBox3.Controls.Add(Label3)
        Me.GroupBox3.Controls.Add(Me.DespatchRateTextBox)
        Me.GroupBox3.Controls.Add(FreeTimeMinutesLabel)
        Me.GroupBox3.Controls.Add(DespatchRateLabel)
        Me.GroupBox3.Controls.Add(Me.FreeTimeMinutesTextBox)
        Me.GroupBox3.Controls.Add(Me.CargoRateTextBox)
        Me.GroupBox3.Controls.Add(FreeTimeHoursLabel)
        Me.GroupBox3.Controls.Add(CargoRateLabel)
        Me.GroupBox3.Controls.Add(Me.FreeTimeHoursTextBox)
        Me.GroupBox3.Controls.Add(CargoQuantityLabel)
        Me.GroupBox3.Controls.Add(FreeTimeDaysLabel)
        Me.GroupBox3.Controls.Add(Me.FreeTimeDaysTextBox)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(229, 208)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Calculation Parameters"
        '
        'CargoQuantityTextBox
        '
        Me.CargoQuantityTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.LordeNoWorkspaceBindingSource, "CargoQuantity", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N0"))
        Me.CargoQuantityTextBox.Location = New System.Drawing.Point(113, 19)
        Me.CargoQuantityTextBox.Name = "CargoQuantityTextBox"
        Me.CargoQuantityTextBox.Size = New System.Drawing.Size(100, 20)
        Me.CargoQuantityTextBox.TabIndex = 2
        '
        'DemurrageRateTextBox
        '
        Me.DemurrageRateTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.LordeNoWorkspaceBindingSource, "DemurrageRate", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "C0"))
        Me.DemurrageRateTextBox.Location = New System.Drawing.Point(113, 71)
        Me.DemurrageRateTextBox.Name = "DemurrageRateTextBox"
        Me.DemurrageRateTextBox.Size = New System.Drawing.Size(100, 20)
        Me.DemurrageRateTextBox.TabIndex = 4
        '
        'DespatchRateTextBox
        '
        Me.DespatchRateTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.LordeNoWorkspaceBindingSource, "DespatchRate", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "C0"))
        Me.DespatchRateTextBox.Location = New System.Drawing.Point(113, 97)
        Me.DespatchRateTextBox.Name = "DespatchRateTextBox"
        Me.DespatchRateTextBox.Size = New System.Drawing.Size(100, 20)
        Me.DespatchRateTextBox.TabIndex = 5
        '
        'FreeTimeMinutesTextBox
        '
        Me.FreeTimeMinutesTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.LordeNoWorkspaceBindingSource, "FreeTimeMinutesDisplay", True))
        Me.FreeTimeMinutesTextBox.Location = New System.Drawing.Point(113, 175)
        Me.FreeTimeMinutesTextBox.Name = "FreeTimeMinutesTextBox"
        Me.FreeTimeMinutesTextBox.Size = New System.Drawing.Size(36, 20)
        Me.FreeTimeMinutesTextBox.TabIndex = 8
        '
        'CargoRateTextBox
        '
        Me.CargoRateTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.LordeNoWorkspaceBindingSource, "CargoRate", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N0"))
        Me.CargoRateTextBox.Location = New System.Drawing.Point(113, 45)
        Me.CargoRateTextBox.Name = "CargoRateTextBox"
        Me.CargoRateTextBox.Size = New System.Drawing.Size(100, 20)
        Me.CargoRateTextBox.TabIndex = 3
        '
        'FreeTimeHoursTextBox
        '
        Me.FreeTimeHoursTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.LordeNoWorkspaceBindingSource, "FreeTimeHoursDisplay", True))
        Me.FreeTimeHoursTextBox.Location = New System.Drawing.Point(113, 149)
        Me.FreeTimeHoursTextBox.Name = "FreeTimeHoursTextBox"
        Me.FreeTimeHoursTextBox.Size = New System.Drawing.Size(36, 20)
        Me.FreeTimeHoursTextBox.TabIndex = 7
        '
        'FreeTimeDaysTextBox
        '
        Me.FreeTimeDaysTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.LordeNoWorkspaceBindingSource, "FreeTimeDaysDisplay", True))
        Me.FreeTimeDaysTextBox.Location = New System.Drawing.Point(113, 123)
        Me.FreeTimeDaysTextBox.Name = "FreeTimeDaysTextBox"
        Me.FreeTimeDaysTextBox.Size = New System.Drawing.Size(36, 20)
        Me.FreeTimeDaysTextBox.TabIndex = 6
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TimeUsedLabel)
        Me.GroupBox2.Controls.Add(Me.TimeAllowedLabel)
        Me.GroupBox2.Controls.Add(Me.AmountDueLabel)
        Me.GroupBox2.Controls.Add(Me.TimeLostLabel)
        Me.GroupBox2.Location = New System.Drawing.Point(517, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(373, 125)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Laytime Calculation Results"
        '
        'TimeUsedLabel
        '
        Me.TimeUsedLabel.AutoSize = True
        Me.TimeUsedLabel.Location = New System.Drawing.Point(6, 48)
        Me.TimeUsedLabel.Name = "TimeUsedLabel"
        Me.TimeUsedLabel.Size = New System.Drawing.Size(61, 13)
        Me.TimeUsedLabel.TabIndex = 25
        Me.TimeUsedLabel.Text = "Time Used:"
        '
        'TimeAllowedLabel
        '
        Me.TimeAllowedLabel.AutoSize = True
        Me.TimeAllowedLabel.Location = New System.Drawing.Point(6, 22)
        Me.TimeAllowedLabel.Name = "TimeAllowedLabel"
        Me.TimeAllowedLabel.Size = New System.Drawing.Size(73, 13)
        Me.TimeAllowedLabel.TabIndex = 24
        Me.TimeAllowedLabel.Text = "Time Allowed:"
        '
        'AmountDueLabel
        '
        Me.AmountDueLabel.AutoSize = True
        Me.AmountDueLabel.Location = New System.Drawing.Point(6, 100)
        Me.AmountDueLabel.Name = "AmountDueLabel"
        Me.AmountDueLabel.Size = New System.Drawing.Size(69, 13)
        Me.AmountDueLabel.TabIndex = 19
        Me.AmountDueLabel.Text = "Amount Due:"
        '
        'TimeLostLabel
        '
        Me.TimeLostLabel.AutoSize = True
        Me.TimeLostLabel.Location = New System.Drawing.Point(6, 74)
        Me.TimeLostLabel.Name = "TimeLostLabel"
        Me.TimeLostLabel.Size = New System.Drawing.Size(56, 13)
        Me.TimeLostLabel.TabIndex = 23
        Me.TimeLostLabel.Text = "Time Lost:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Label4)
        Me.GroupBox1.Controls.Add(OverrideAmountDueLabel)
        Me.GroupBox1.Controls.Add(Me.OverrideAmountDueCheckBox)
        Me.GroupBox1.Controls.Add(Me.VesselOnDemurrageOverrideTextBox1)
        Me.GroupBox1.Controls.Add(VesselOnDemurrageOverrideLabel1)
        Me.GroupBox1.Controls.Add(Me.FreeTimeEndOverrideTextBox)
        Me.GroupBox1.Controls.Add(FreeTimeEndOverrideLabel)
        Me.GroupBox1.Controls.Add(Me.AmountDueOverrideTextBox)
        Me.GroupBox1.Controls.Add(AmountDueOverrideLabel)
        Me.GroupBox1.Location = New System.Drawing.Point(241, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(270, 153)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Forced Overrides"
        '
        'OverrideAmountDueCheckBox
        '
        Me.OverrideAmountDueCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.LordeNoWorkspaceBindingSource, "OverrideAmountDue", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.OverrideAmountDueCheckBox.Location = New System.Drawing.Point(145, 95)
        Me.OverrideAmountDueCheckBox.Name = "OverrideAmountDueCheckBox"
        Me.OverrideAmountDueCheckBox.Size = New System.Drawing.Size(104, 24)
        Me.OverrideAmountDueCheckBox.TabIndex = 11
        Me.OverrideAmountDueCheckBox.Text = " "
        '
        'VesselOnDemurrageOverrideTextBox1
        '
        Me.VesselOnDemurrageOverrideTextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.LordeNoWorkspaceBindingSource, "VesselOnDemurrageOverride", True))
        Me.VesselOnDemurrageOverrideTextBox1.Location = New System.Drawing.Point(145, 71)
        Me.VesselOnDemurrageOverrideTextBox1.Name = "VesselOnDemurrageOverrideTextBox1"
        Me.VesselOnDemurrageOverrideTextBox1.Size = New System.Drawing.Size(110, 20)
        Me.VesselOnDemurrageOverrideTextBox1.TabIndex = 10
        '
        'FreeTimeEndOverrideTextBox
        '
        Me.FreeTimeEndOverrideTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.LordeNoWorkspaceBindingSource, "FreeTimeEndOverride", True))
        Me.FreeTimeEndOverrideTextBox.Location = New System.Drawing.Point(145, 45)
        Me.FreeTimeEndOverrideTextBox.Name = "FreeTimeEndOverrideTextBox"
        Me.FreeTimeEndOverrideTextBox.Size = New System.Drawing.Size(110, 20)
        Me.FreeTimeEndOverrideTextBox.TabIndex = 9
        '
        'AmountDueOverrideTextBox
        '
        Me.AmountDueOverrideTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.LordeNoWorkspaceBindingSource, "AmountDueOverride", True))
        Me.AmountDueOverrideTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Enabled", Me.LordeNoWorkspaceBindingSource, "OverrideAmountDue", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.AmountDueOverrideTextBox.Location = New System.Drawing.Point(145, 123)
        Me.AmountDueOverrideTextBox.Name = "AmountDueOverrideTextBox"
        Me.AmountDueOverrideTextBox.Size = New System.Drawing.Size(110, 20)
        Me.AmountDueOverrideTextBox.TabIndex = 12
        '
        'CalculateButton
        '
        Me.CalculateButton.AlertBackColor = System.Drawing.Color.Red
        Me.CalculateButton.AlertForeColor = System.Drawing.Color.Black
        Me.CalculateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CalculateButton.BackColor = System.Drawing.Color.Lime
        Me.CalculateButton.DataBindings.Add(New System.Windows.Forms.Binding("OnAlert", Me.LordeNoWorkspaceBindingSource, "RecalculateNeeded", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CalculateButton.ForeColor = System.Drawing.Color.Black
        Me.CalculateButton.Location = New System.Drawing.Point(905, 8)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.NonAlertBackColoer = System.Drawing.Color.Lime
        Me.CalculateButton.NonAlertForeColoer = System.Drawing.Color.Black
        Me.CalculateButton.OnAlert = False
        Me.CalculateButton.Size = New System.Drawing.Size(75, 23)
        Me.CalculateButton.TabIndex = 3
        Me.CalculateButton.Text = "Calculate"
        Me.CalculateButton.UseVisualStyleBackColor = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "DateStartDisplay"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Start Date*"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 75
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 75
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "TimeStartDisplay"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Start Time*"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 75
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 75
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Activity"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Activity*"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Remarks"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Remarks"
        Me.DataGridViewTextBoxColumn4.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "FreeTimePercentDisplay"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Free Time % to Count"
        Me.DataGridViewTextBoxColumn6.MinimumWidth = 70
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 70
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewCheckBoxColumn1.DataPropertyName = "OnStatement"
        Me.DataGridViewCheckBoxColumn1.HeaderText = "On Statement"
        Me.DataGridViewCheckBoxColumn1.MinimumWidth = 70
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewCheckBoxColumn1.Width = 70
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "LaytimePercentDisplay"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn7.HeaderText = "Laytime % to Count"
        Me.DataGridViewTextBoxColumn7.MinimumWidth = 70
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn7.Width = 70
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "StatementText"
        Me.DataGridViewTextBoxColumn9.HeaderText = "Statement Text"
        Me.DataGridViewTextBoxColumn9.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(462, 521)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(317, 26)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "-Double click On Statement column header to select all." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Double click State" & _
            "ment Text column header to toggle ALL CAPS."
        '
        'LayTimesListView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "LayTimesListView"
        Me.Size = New System.Drawing.Size(994, 784)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.WorkTimeDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WorkTimeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LordeNoWorkspaceBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WorkTimeBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VesselOnDemurrageOverrideTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents LordeNoWorkspaceBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents BindingSourceRefresh1 As Csla.Windows.BindingSourceRefresh
    Friend WithEvents WorkTimeDataGridView As LordeNo.CommonModule.MyLaytimesDataGridView
    Friend WithEvents CargoQuantityTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CargoRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DespatchRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DemurrageRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AmountDueLabel As System.Windows.Forms.Label
    Friend WithEvents TimeLostLabel As System.Windows.Forms.Label
    Friend WithEvents FreeTimeMinutesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FreeTimeHoursTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FreeTimeDaysTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AmountDueOverrideTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FreeTimeEndOverrideTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents OverrideAmountDueCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TimeAllowedLabel As System.Windows.Forms.Label
    Friend WithEvents TimeUsedLabel As System.Windows.Forms.Label
    Friend WithEvents InsertRowButton As System.Windows.Forms.Button
    Friend WithEvents DeleteRowButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CalculateButton As LordeNo.CommonModule.AlertButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SplitTimesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DateStartDisplay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimeStartDisplay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Activity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Remarks As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FreeTimePercentDisplay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OnStatement As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents LaytimePercentDisplay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StatementText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label7 As System.Windows.Forms.Label

End Class
