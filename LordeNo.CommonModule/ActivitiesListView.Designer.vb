<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivitiesListView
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
        Me.ActivitysDataGridView = New System.Windows.Forms.DataGridView
        Me.OKButton = New System.Windows.Forms.Button
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ActivitysBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.ActivitysDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActivitysBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ActivitysDataGridView
        '
        Me.ActivitysDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ActivitysDataGridView.AutoGenerateColumns = False
        Me.ActivitysDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        Me.ActivitysDataGridView.DataSource = Me.ActivitysBindingSource
        Me.ActivitysDataGridView.Location = New System.Drawing.Point(0, 0)
        Me.ActivitysDataGridView.Name = "ActivitysDataGridView"
        Me.ActivitysDataGridView.Size = New System.Drawing.Size(568, 403)
        Me.ActivitysDataGridView.TabIndex = 1
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Location = New System.Drawing.Point(493, 409)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Activity"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Activity"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'ActivitysBindingSource
        '
        Me.ActivitysBindingSource.DataSource = GetType(Global.LordeNo.Library.Activity)
        '
        'ActivitiesListView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.ActivitysDataGridView)
        Me.Name = "ActivitiesListView"
        Me.Size = New System.Drawing.Size(571, 435)
        CType(Me.ActivitysDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActivitysBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ActivitysBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ActivitysDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OKButton As System.Windows.Forms.Button

End Class
