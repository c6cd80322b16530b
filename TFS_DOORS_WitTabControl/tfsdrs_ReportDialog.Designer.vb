<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class tfsdrs_ReportDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(tfsdrs_ReportDialog))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.tfsdrs_ReportDialogTextBox = New System.Windows.Forms.RichTextBox
        Me.tfsdrs_ReportMsgBox = New System.Windows.Forms.TextBox
        Me.tfsdrsMenu_ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.tfsdrs_ProgressLabel1 = New System.Windows.Forms.TextBox
        Me.CancelButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(321, 200)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(56, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Close"
        '
        'tfsdrs_ReportDialogTextBox
        '
        Me.tfsdrs_ReportDialogTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_ReportDialogTextBox.Location = New System.Drawing.Point(11, 10)
        Me.tfsdrs_ReportDialogTextBox.Name = "tfsdrs_ReportDialogTextBox"
        Me.tfsdrs_ReportDialogTextBox.Size = New System.Drawing.Size(366, 160)
        Me.tfsdrs_ReportDialogTextBox.TabIndex = 2
        Me.tfsdrs_ReportDialogTextBox.Text = ""
        '
        'tfsdrs_ReportMsgBox
        '
        Me.tfsdrs_ReportMsgBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_ReportMsgBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_ReportMsgBox.Location = New System.Drawing.Point(12, 212)
        Me.tfsdrs_ReportMsgBox.Name = "tfsdrs_ReportMsgBox"
        Me.tfsdrs_ReportMsgBox.ReadOnly = True
        Me.tfsdrs_ReportMsgBox.Size = New System.Drawing.Size(191, 13)
        Me.tfsdrs_ReportMsgBox.TabIndex = 3
        '
        'tfsdrsMenu_ProgressBar1
        '
        Me.tfsdrsMenu_ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrsMenu_ProgressBar1.Location = New System.Drawing.Point(79, 175)
        Me.tfsdrsMenu_ProgressBar1.Name = "tfsdrsMenu_ProgressBar1"
        Me.tfsdrsMenu_ProgressBar1.Size = New System.Drawing.Size(299, 13)
        Me.tfsdrsMenu_ProgressBar1.TabIndex = 4
        Me.tfsdrsMenu_ProgressBar1.Visible = False
        '
        'tfsdrs_ProgressLabel1
        '
        Me.tfsdrs_ProgressLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_ProgressLabel1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_ProgressLabel1.Location = New System.Drawing.Point(12, 175)
        Me.tfsdrs_ProgressLabel1.Name = "tfsdrs_ProgressLabel1"
        Me.tfsdrs_ProgressLabel1.ReadOnly = True
        Me.tfsdrs_ProgressLabel1.Size = New System.Drawing.Size(63, 13)
        Me.tfsdrs_ProgressLabel1.TabIndex = 5
        Me.tfsdrs_ProgressLabel1.Text = "100 of 100"
        Me.tfsdrs_ProgressLabel1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tfsdrs_ProgressLabel1.Visible = False
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Location = New System.Drawing.Point(248, 200)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(56, 23)
        Me.CancelButton.TabIndex = 6
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'tfsdrs_ReportDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(390, 232)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.tfsdrs_ProgressLabel1)
        Me.Controls.Add(Me.tfsdrsMenu_ProgressBar1)
        Me.Controls.Add(Me.tfsdrs_ReportMsgBox)
        Me.Controls.Add(Me.tfsdrs_ReportDialogTextBox)
        Me.Controls.Add(Me.OK_Button)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "tfsdrs_ReportDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DOORS TFS  Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents tfsdrs_ReportDialogTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents tfsdrs_ReportMsgBox As System.Windows.Forms.TextBox
    Friend WithEvents tfsdrsMenu_ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents tfsdrs_ProgressLabel1 As System.Windows.Forms.TextBox
    Friend WithEvents CancelButton As System.Windows.Forms.Button

End Class
