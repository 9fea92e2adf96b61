<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommonFieldsListView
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
        Me.components = New System.ComponentModel.Container
        Me.CommonFieldBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.CommonFieldDataGridView = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TitleLabel = New System.Windows.Forms.Label
        CType(Me.CommonFieldBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommonFieldDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CommonFieldBindingSource
        '
        Me.CommonFieldBindingSource.DataSource = GetType(LordeNo.Library.CommonField)
        '
        'CommonFieldDataGridView
        '
        Me.CommonFieldDataGridView.AllowUserToAddRows = False
        Me.CommonFieldDataGridView.AllowUserToDeleteRows = False
        Me.CommonFieldDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommonFieldDataGridView.AutoGenerateColumns = False
        Me.CommonFieldDataGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.CommonFieldDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn3})
        Me.CommonFieldDataGridView.DataSource = Me.CommonFieldBindingSource
        Me.CommonFieldDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.CommonFieldDataGridView.Location = New System.Drawing.Point(0, 26)
        Me.CommonFieldDataGridView.MultiSelect = False
        Me.CommonFieldDataGridView.Name = "CommonFieldDataGridView"
        Me.CommonFieldDataGridView.RowHeadersVisible = False
        Me.CommonFieldDataGridView.Size = New System.Drawing.Size(627, 318)
        Me.CommonFieldDataGridView.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "FieldName"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Field"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 200
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 200
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Value"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Text"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 200
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'TitleLabel
        '
        Me.TitleLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TitleLabel.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Padding = New System.Windows.Forms.Padding(3)
        Me.TitleLabel.Size = New System.Drawing.Size(627, 25)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "Common Data Fields"
        '
        'CommonFieldsListView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.CommonFieldDataGridView)
        Me.Name = "CommonFieldsListView"
        Me.Size = New System.Drawing.Size(627, 344)
        CType(Me.CommonFieldBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommonFieldDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CommonFieldBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents CommonFieldDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
