<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class tfsdrsViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(tfsdrsViewer))
        Me.tfsdrs_atrValue = New System.Windows.Forms.RichTextBox()
        Me.tfsdrs_atrName = New System.Windows.Forms.TextBox()
        Me.tfsdrs_viewCloseBtn = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'tfsdrs_atrValue
        '
        Me.tfsdrs_atrValue.Location = New System.Drawing.Point(12, 81)
        Me.tfsdrs_atrValue.Name = "tfsdrs_atrValue"
        Me.tfsdrs_atrValue.ReadOnly = True
        Me.tfsdrs_atrValue.Size = New System.Drawing.Size(360, 208)
        Me.tfsdrs_atrValue.TabIndex = 0
        Me.tfsdrs_atrValue.Text = ""
        '
        'tfsdrs_atrName
        '
        Me.tfsdrs_atrName.Location = New System.Drawing.Point(12, 30)
        Me.tfsdrs_atrName.Name = "tfsdrs_atrName"
        Me.tfsdrs_atrName.ReadOnly = True
        Me.tfsdrs_atrName.Size = New System.Drawing.Size(360, 20)
        Me.tfsdrs_atrName.TabIndex = 1
        '
        'tfsdrs_viewCloseBtn
        '
        Me.tfsdrs_viewCloseBtn.Location = New System.Drawing.Point(317, 295)
        Me.tfsdrs_viewCloseBtn.Name = "tfsdrs_viewCloseBtn"
        Me.tfsdrs_viewCloseBtn.Size = New System.Drawing.Size(55, 25)
        Me.tfsdrs_viewCloseBtn.TabIndex = 2
        Me.tfsdrs_viewCloseBtn.Text = "Close"
        Me.tfsdrs_viewCloseBtn.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Attribute"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Value"
        '
        'tfsdrsViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 327)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tfsdrs_viewCloseBtn)
        Me.Controls.Add(Me.tfsdrs_atrName)
        Me.Controls.Add(Me.tfsdrs_atrValue)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "tfsdrsViewer"
        Me.Text = "tfsdrsViewer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tfsdrs_atrValue As System.Windows.Forms.RichTextBox
    Friend WithEvents tfsdrs_atrName As System.Windows.Forms.TextBox
    Friend WithEvents tfsdrs_viewCloseBtn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
