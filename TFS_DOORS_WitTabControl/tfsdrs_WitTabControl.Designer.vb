<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class tfsdrs_WitTabControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents tfsdrs_LinkListView As System.Windows.Forms.ListView
    Friend WithEvents tfsWitTab_Lbl1 As System.Windows.Forms.Label
    Friend WithEvents tfsdrs_NavigateBtn As System.Windows.Forms.Button
    Friend WithEvents tfsdrs_deleteLnkBtn As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LnkLink As System.Windows.Forms.ColumnHeader
    Friend WithEvents LnkLinkType As System.Windows.Forms.ColumnHeader
    Friend WithEvents LnkTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents LnkDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents LnkComments As System.Windows.Forms.ColumnHeader
    Friend WithEvents tfsdrs_ShowProxyBtn As System.Windows.Forms.Button
    Friend WithEvents tfsdrs_SynchBtn As System.Windows.Forms.Button
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents tfsdrs_MsgBox As System.Windows.Forms.TextBox
    Friend WithEvents tfsdrs_CancelBtn As System.Windows.Forms.Button

    Private components As System.ComponentModel.IContainer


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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tfsdrs_LinkListView = New System.Windows.Forms.ListView()
        Me.LnkLink = New System.Windows.Forms.ColumnHeader()
        Me.LnkLinkType = New System.Windows.Forms.ColumnHeader()
        Me.LnkTitle = New System.Windows.Forms.ColumnHeader()
        Me.LnkDescription = New System.Windows.Forms.ColumnHeader()
        Me.LnkComments = New System.Windows.Forms.ColumnHeader()
        Me.tfsWitTab_Lbl1 = New System.Windows.Forms.Label()
        Me.tfsdrs_NavigateBtn = New System.Windows.Forms.Button()
        Me.tfsdrs_deleteLnkBtn = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tfsdrs_ShowProxyBtn = New System.Windows.Forms.Button()
        Me.tfsdrs_SynchBtn = New System.Windows.Forms.Button()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tfsdrs_MsgBox = New System.Windows.Forms.TextBox()
        Me.tfsdrs_CancelBtn = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tfsdrs_LinkListView
        '
        Me.tfsdrs_LinkListView.AllowColumnReorder = True
        Me.tfsdrs_LinkListView.AllowDrop = True
        Me.tfsdrs_LinkListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_LinkListView.AutoArrange = False
        Me.tfsdrs_LinkListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LnkLink, Me.LnkLinkType, Me.LnkTitle, Me.LnkDescription, Me.LnkComments})
        Me.tfsdrs_LinkListView.FullRowSelect = True
        Me.tfsdrs_LinkListView.GridLines = True
        Me.tfsdrs_LinkListView.HideSelection = False
        Me.tfsdrs_LinkListView.Location = New System.Drawing.Point(14, 45)
        Me.tfsdrs_LinkListView.Name = "tfsdrs_LinkListView"
        Me.tfsdrs_LinkListView.Size = New System.Drawing.Size(575, 232)
        Me.tfsdrs_LinkListView.TabIndex = 0
        Me.tfsdrs_LinkListView.UseCompatibleStateImageBehavior = False
        Me.tfsdrs_LinkListView.View = System.Windows.Forms.View.Details
        '
        'LnkLink
        '
        Me.LnkLink.Text = "ID"
        '
        'LnkLinkType
        '
        Me.LnkLinkType.Text = "Type"
        Me.LnkLinkType.Width = 71
        '
        'LnkTitle
        '
        Me.LnkTitle.Text = "Title"
        Me.LnkTitle.Width = 156
        '
        'LnkDescription
        '
        Me.LnkDescription.Text = "Description"
        Me.LnkDescription.Width = 185
        '
        'LnkComments
        '
        Me.LnkComments.Text = "Comments"
        Me.LnkComments.Width = 135
        '
        'tfsWitTab_Lbl1
        '
        Me.tfsWitTab_Lbl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsWitTab_Lbl1.BackColor = System.Drawing.SystemColors.Desktop
        Me.tfsWitTab_Lbl1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tfsWitTab_Lbl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tfsWitTab_Lbl1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.tfsWitTab_Lbl1.Location = New System.Drawing.Point(33, 0)
        Me.tfsWitTab_Lbl1.Name = "tfsWitTab_Lbl1"
        Me.tfsWitTab_Lbl1.Size = New System.Drawing.Size(645, 42)
        Me.tfsWitTab_Lbl1.TabIndex = 1
        Me.tfsWitTab_Lbl1.Text = " DOORS Links"
        Me.tfsWitTab_Lbl1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tfsdrs_NavigateBtn
        '
        Me.tfsdrs_NavigateBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_NavigateBtn.Location = New System.Drawing.Point(598, 47)
        Me.tfsdrs_NavigateBtn.Name = "tfsdrs_NavigateBtn"
        Me.tfsdrs_NavigateBtn.Size = New System.Drawing.Size(74, 23)
        Me.tfsdrs_NavigateBtn.TabIndex = 2
        Me.tfsdrs_NavigateBtn.Text = "Navigate"
        Me.tfsdrs_NavigateBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_deleteLnkBtn
        '
        Me.tfsdrs_deleteLnkBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_deleteLnkBtn.Location = New System.Drawing.Point(598, 149)
        Me.tfsdrs_deleteLnkBtn.Name = "tfsdrs_deleteLnkBtn"
        Me.tfsdrs_deleteLnkBtn.Size = New System.Drawing.Size(74, 23)
        Me.tfsdrs_deleteLnkBtn.TabIndex = 3
        Me.tfsdrs_deleteLnkBtn.Text = "Delete"
        Me.tfsdrs_deleteLnkBtn.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Desktop
        Me.PictureBox1.Image = My.Resources.Resources.doors
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(35, 42)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'tfsdrs_ShowProxyBtn
        '
        Me.tfsdrs_ShowProxyBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_ShowProxyBtn.Location = New System.Drawing.Point(598, 81)
        Me.tfsdrs_ShowProxyBtn.Name = "tfsdrs_ShowProxyBtn"
        Me.tfsdrs_ShowProxyBtn.Size = New System.Drawing.Size(74, 23)
        Me.tfsdrs_ShowProxyBtn.TabIndex = 5
        Me.tfsdrs_ShowProxyBtn.Text = "Attributes"
        Me.tfsdrs_ShowProxyBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_SynchBtn
        '
        Me.tfsdrs_SynchBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_SynchBtn.Location = New System.Drawing.Point(598, 115)
        Me.tfsdrs_SynchBtn.Name = "tfsdrs_SynchBtn"
        Me.tfsdrs_SynchBtn.Size = New System.Drawing.Size(74, 23)
        Me.tfsdrs_SynchBtn.TabIndex = 6
        Me.tfsdrs_SynchBtn.Text = "Synchronize"
        Me.tfsdrs_SynchBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_MsgBox
        '
        Me.tfsdrs_MsgBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_MsgBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_MsgBox.Location = New System.Drawing.Point(14, 282)
        Me.tfsdrs_MsgBox.Name = "tfsdrs_MsgBox"
        Me.tfsdrs_MsgBox.ReadOnly = True
        Me.tfsdrs_MsgBox.Size = New System.Drawing.Size(565, 13)
        Me.tfsdrs_MsgBox.TabIndex = 7
        '
        'tfsdrs_CancelBtn
        '
        Me.tfsdrs_CancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_CancelBtn.Location = New System.Drawing.Point(597, 187)
        Me.tfsdrs_CancelBtn.Name = "tfsdrs_CancelBtn"
        Me.tfsdrs_CancelBtn.Size = New System.Drawing.Size(74, 23)
        Me.tfsdrs_CancelBtn.TabIndex = 8
        Me.tfsdrs_CancelBtn.Text = "Cancel"
        Me.tfsdrs_CancelBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_WitTabControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tfsdrs_CancelBtn)
        Me.Controls.Add(Me.tfsdrs_MsgBox)
        Me.Controls.Add(Me.tfsdrs_SynchBtn)
        Me.Controls.Add(Me.tfsdrs_ShowProxyBtn)
        Me.Controls.Add(Me.tfsWitTab_Lbl1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.tfsdrs_deleteLnkBtn)
        Me.Controls.Add(Me.tfsdrs_NavigateBtn)
        Me.Controls.Add(Me.tfsdrs_LinkListView)
        Me.Name = "tfsdrs_WitTabControl"
        Me.Size = New System.Drawing.Size(678, 299)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
