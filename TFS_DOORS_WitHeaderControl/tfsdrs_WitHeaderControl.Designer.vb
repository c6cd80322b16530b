<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class tfsdrs_WitHeaderControl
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
        Me.tfsdrs_PictureBox1 = New System.Windows.Forms.PictureBox
        Me.tfsdrs_TextBox1 = New System.Windows.Forms.TextBox
        Me.ToolTipDrsIcon = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.tfsdrs_PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'tfsdrs_PictureBox1
        Me.tfsdrs_PictureBox1.BackColor = System.Drawing.SystemColors.Desktop
        Me.tfsdrs_PictureBox1.Image = My.Resources.Resources.doors
        Me.tfsdrs_PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.tfsdrs_PictureBox1.Name = "tfsdrs_PictureBox1"
        Me.tfsdrs_PictureBox1.Size = New System.Drawing.Size(28, 26)
        Me.tfsdrs_PictureBox1.TabIndex = 0
        Me.tfsdrs_PictureBox1.TabStop = False
        'tfsdrs_TextBox1
        Me.tfsdrs_TextBox1.BackColor = System.Drawing.SystemColors.Desktop
        Me.tfsdrs_TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_TextBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tfsdrs_TextBox1.ForeColor = System.Drawing.SystemColors.Window
        Me.tfsdrs_TextBox1.Location = New System.Drawing.Point(30, 8)
        Me.tfsdrs_TextBox1.Name = "tfsdrs_TextBox1"
        Me.tfsdrs_TextBox1.Size = New System.Drawing.Size(42, 13)
        Me.tfsdrs_TextBox1.TabIndex = 1
        Me.tfsdrs_TextBox1.Text = "DOORS"
        'tfsdrs_WitHeaderControl
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Desktop
        Me.Controls.Add(Me.tfsdrs_TextBox1)
        Me.Controls.Add(Me.tfsdrs_PictureBox1)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Name = "tfsdrs_WitHeaderControl"
        Me.Size = New System.Drawing.Size(77, 29)
        CType(Me.tfsdrs_PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tfsdrs_PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tfsdrs_TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTipDrsIcon As System.Windows.Forms.ToolTip

End Class
