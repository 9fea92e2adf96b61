<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class InsertTableForm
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
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CanxButton = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ColumnsUpDown = New System.Windows.Forms.NumericUpDown()
        Me.RowsUpDown = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ColumnsUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RowsUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(162, 34)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CanxButton
        '
        Me.CanxButton.Location = New System.Drawing.Point(162, 64)
        Me.CanxButton.Name = "CanxButton"
        Me.CanxButton.Size = New System.Drawing.Size(75, 23)
        Me.CanxButton.TabIndex = 1
        Me.CanxButton.Text = "Cancel"
        Me.CanxButton.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ColumnsUpDown)
        Me.GroupBox1.Controls.Add(Me.RowsUpDown)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(134, 100)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Table Size"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Columns:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Rows:"
        '
        'ColumnsUpDown
        '
        Me.ColumnsUpDown.Location = New System.Drawing.Point(63, 52)
        Me.ColumnsUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ColumnsUpDown.Name = "ColumnsUpDown"
        Me.ColumnsUpDown.Size = New System.Drawing.Size(58, 20)
        Me.ColumnsUpDown.TabIndex = 1
        Me.ColumnsUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnsUpDown.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'RowsUpDown
        '
        Me.RowsUpDown.Location = New System.Drawing.Point(63, 22)
        Me.RowsUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RowsUpDown.Name = "RowsUpDown"
        Me.RowsUpDown.Size = New System.Drawing.Size(58, 20)
        Me.RowsUpDown.TabIndex = 0
        Me.RowsUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.RowsUpDown.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'InsertTableForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(251, 128)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CanxButton)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InsertTableForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Insert Table"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ColumnsUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RowsUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CanxButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ColumnsUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents RowsUpDown As System.Windows.Forms.NumericUpDown
End Class
