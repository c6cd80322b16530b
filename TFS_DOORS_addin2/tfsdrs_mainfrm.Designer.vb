<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class tfsdrs_mainFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(tfsdrs_mainFrm))
        Me.tfsdrs_TreeView = New System.Windows.Forms.TreeView()
        Me.tfsdrs_RefreshBtn = New System.Windows.Forms.Button()
        Me.tfsdrs_SynchBtn = New System.Windows.Forms.Button()
        Me.tfsdrs_deleteLnkBtn = New System.Windows.Forms.Button()
        Me.tfsdrs_CloseBtn = New System.Windows.Forms.Button()
        Me.tfsdrs_InfoBox = New System.Windows.Forms.RichTextBox()
        Me.tfsdrsTopcheckBox = New System.Windows.Forms.CheckBox()
        Me.tfsdrs_ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.tfsdrsLabel2 = New System.Windows.Forms.Label()
        Me.tfsdrs_WitListView = New System.Windows.Forms.ListView()
        Me.ID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Rev = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Title = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Links = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Description = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tfsdrs_LinkListView = New System.Windows.Forms.ListView()
        Me.LnkLink = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LnkLinkType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LnkTitle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LnkDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LnkComments = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tfsdrs_SelectAll = New System.Windows.Forms.CheckBox()
        Me.tfsdrs_ProgressLabel = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'tfsdrs_TreeView
        '
        Me.tfsdrs_TreeView.Location = New System.Drawing.Point(12, 28)
        Me.tfsdrs_TreeView.Name = "tfsdrs_TreeView"
        Me.tfsdrs_TreeView.Size = New System.Drawing.Size(49, 51)
        Me.tfsdrs_TreeView.TabIndex = 0
        '
        'tfsdrs_RefreshBtn
        '
        Me.tfsdrs_RefreshBtn.Location = New System.Drawing.Point(12, 397)
        Me.tfsdrs_RefreshBtn.Name = "tfsdrs_RefreshBtn"
        Me.tfsdrs_RefreshBtn.Size = New System.Drawing.Size(78, 25)
        Me.tfsdrs_RefreshBtn.TabIndex = 3
        Me.tfsdrs_RefreshBtn.Text = "Refresh"
        Me.tfsdrs_RefreshBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_SynchBtn
        '
        Me.tfsdrs_SynchBtn.Location = New System.Drawing.Point(171, 397)
        Me.tfsdrs_SynchBtn.Name = "tfsdrs_SynchBtn"
        Me.tfsdrs_SynchBtn.Size = New System.Drawing.Size(75, 25)
        Me.tfsdrs_SynchBtn.TabIndex = 4
        Me.tfsdrs_SynchBtn.Text = "Synchronize"
        Me.tfsdrs_SynchBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_deleteLnkBtn
        '
        Me.tfsdrs_deleteLnkBtn.Enabled = False
        Me.tfsdrs_deleteLnkBtn.Location = New System.Drawing.Point(318, 397)
        Me.tfsdrs_deleteLnkBtn.Name = "tfsdrs_deleteLnkBtn"
        Me.tfsdrs_deleteLnkBtn.Size = New System.Drawing.Size(76, 25)
        Me.tfsdrs_deleteLnkBtn.TabIndex = 5
        Me.tfsdrs_deleteLnkBtn.Text = "Delete Link"
        Me.tfsdrs_deleteLnkBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_CloseBtn
        '
        Me.tfsdrs_CloseBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_CloseBtn.Location = New System.Drawing.Point(464, 397)
        Me.tfsdrs_CloseBtn.Name = "tfsdrs_CloseBtn"
        Me.tfsdrs_CloseBtn.Size = New System.Drawing.Size(75, 25)
        Me.tfsdrs_CloseBtn.TabIndex = 6
        Me.tfsdrs_CloseBtn.Text = "Close"
        Me.tfsdrs_CloseBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_InfoBox
        '
        Me.tfsdrs_InfoBox.Location = New System.Drawing.Point(12, 256)
        Me.tfsdrs_InfoBox.Name = "tfsdrs_InfoBox"
        Me.tfsdrs_InfoBox.Size = New System.Drawing.Size(331, 46)
        Me.tfsdrs_InfoBox.TabIndex = 10
        Me.tfsdrs_InfoBox.Text = ""
        '
        'tfsdrsTopcheckBox
        '
        Me.tfsdrsTopcheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrsTopcheckBox.AutoSize = True
        Me.tfsdrsTopcheckBox.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.tfsdrsTopcheckBox.Location = New System.Drawing.Point(441, 5)
        Me.tfsdrsTopcheckBox.Name = "tfsdrsTopcheckBox"
        Me.tfsdrsTopcheckBox.Size = New System.Drawing.Size(98, 17)
        Me.tfsdrsTopcheckBox.TabIndex = 11
        Me.tfsdrsTopcheckBox.Text = "Always On Top"
        Me.tfsdrsTopcheckBox.UseVisualStyleBackColor = True
        '
        'tfsdrs_ProgressBar
        '
        Me.tfsdrs_ProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_ProgressBar.Location = New System.Drawing.Point(12, 225)
        Me.tfsdrs_ProgressBar.Name = "tfsdrs_ProgressBar"
        Me.tfsdrs_ProgressBar.Size = New System.Drawing.Size(527, 10)
        Me.tfsdrs_ProgressBar.TabIndex = 12
        '
        'tfsdrsLabel2
        '
        Me.tfsdrsLabel2.AutoSize = True
        Me.tfsdrsLabel2.Location = New System.Drawing.Point(12, 313)
        Me.tfsdrsLabel2.Name = "tfsdrsLabel2"
        Me.tfsdrsLabel2.Size = New System.Drawing.Size(49, 13)
        Me.tfsdrsLabel2.TabIndex = 13
        Me.tfsdrsLabel2.Text = "Log Info:"
        '
        'tfsdrs_WitListView
        '
        Me.tfsdrs_WitListView.AllowDrop = True
        Me.tfsdrs_WitListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_WitListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ID, Me.Rev, Me.Title, Me.Links, Me.Description})
        Me.tfsdrs_WitListView.FullRowSelect = True
        Me.tfsdrs_WitListView.GridLines = True
        Me.tfsdrs_WitListView.HideSelection = False
        Me.tfsdrs_WitListView.Location = New System.Drawing.Point(12, 28)
        Me.tfsdrs_WitListView.Name = "tfsdrs_WitListView"
        Me.tfsdrs_WitListView.Size = New System.Drawing.Size(527, 181)
        Me.tfsdrs_WitListView.TabIndex = 15
        Me.tfsdrs_WitListView.UseCompatibleStateImageBehavior = False
        Me.tfsdrs_WitListView.View = System.Windows.Forms.View.Details
        '
        'ID
        '
        Me.ID.Text = "ID"
        '
        'Rev
        '
        Me.Rev.Text = "Rev."
        Me.Rev.Width = 38
        '
        'Title
        '
        Me.Title.Text = "Work Item"
        Me.Title.Width = 149
        '
        'Links
        '
        Me.Links.Text = "Links"
        Me.Links.Width = 41
        '
        'Description
        '
        Me.Description.Text = "Description"
        Me.Description.Width = 253
        '
        'tfsdrs_LinkListView
        '
        Me.tfsdrs_LinkListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_LinkListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LnkLink, Me.LnkLinkType, Me.LnkTitle, Me.LnkDescription, Me.LnkComments})
        Me.tfsdrs_LinkListView.FullRowSelect = True
        Me.tfsdrs_LinkListView.GridLines = True
        Me.tfsdrs_LinkListView.HideSelection = False
        Me.tfsdrs_LinkListView.Location = New System.Drawing.Point(12, 241)
        Me.tfsdrs_LinkListView.MultiSelect = False
        Me.tfsdrs_LinkListView.Name = "tfsdrs_LinkListView"
        Me.tfsdrs_LinkListView.Size = New System.Drawing.Size(527, 150)
        Me.tfsdrs_LinkListView.TabIndex = 16
        Me.tfsdrs_LinkListView.UseCompatibleStateImageBehavior = False
        Me.tfsdrs_LinkListView.View = System.Windows.Forms.View.Details
        '
        'LnkLink
        '
        Me.LnkLink.Text = "Link"
        Me.LnkLink.Width = 34
        '
        'LnkLinkType
        '
        Me.LnkLinkType.Text = "Link Type"
        Me.LnkLinkType.Width = 91
        '
        'LnkTitle
        '
        Me.LnkTitle.Text = "Title"
        Me.LnkTitle.Width = 148
        '
        'LnkDescription
        '
        Me.LnkDescription.Text = "Description"
        Me.LnkDescription.Width = 245
        '
        'LnkComments
        '
        Me.LnkComments.Text = "Comments"
        Me.LnkComments.Width = 147
        '
        'tfsdrs_SelectAll
        '
        Me.tfsdrs_SelectAll.AutoSize = True
        Me.tfsdrs_SelectAll.Location = New System.Drawing.Point(12, 5)
        Me.tfsdrs_SelectAll.Name = "tfsdrs_SelectAll"
        Me.tfsdrs_SelectAll.Size = New System.Drawing.Size(70, 17)
        Me.tfsdrs_SelectAll.TabIndex = 17
        Me.tfsdrs_SelectAll.Text = "Select All"
        Me.tfsdrs_SelectAll.UseVisualStyleBackColor = True
        Me.tfsdrs_SelectAll.Visible = False
        '
        'tfsdrs_ProgressLabel
        '
        Me.tfsdrs_ProgressLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_ProgressLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_ProgressLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tfsdrs_ProgressLabel.Location = New System.Drawing.Point(14, 209)
        Me.tfsdrs_ProgressLabel.Name = "tfsdrs_ProgressLabel"
        Me.tfsdrs_ProgressLabel.ReadOnly = True
        Me.tfsdrs_ProgressLabel.Size = New System.Drawing.Size(70, 13)
        Me.tfsdrs_ProgressLabel.TabIndex = 18
        Me.tfsdrs_ProgressLabel.Text = "AAAAAA"
        '
        'tfsdrs_mainFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 432)
        Me.Controls.Add(Me.tfsdrs_ProgressLabel)
        Me.Controls.Add(Me.tfsdrs_SelectAll)
        Me.Controls.Add(Me.tfsdrs_LinkListView)
        Me.Controls.Add(Me.tfsdrs_WitListView)
        Me.Controls.Add(Me.tfsdrsLabel2)
        Me.Controls.Add(Me.tfsdrsTopcheckBox)
        Me.Controls.Add(Me.tfsdrs_InfoBox)
        Me.Controls.Add(Me.tfsdrs_CloseBtn)
        Me.Controls.Add(Me.tfsdrs_deleteLnkBtn)
        Me.Controls.Add(Me.tfsdrs_SynchBtn)
        Me.Controls.Add(Me.tfsdrs_RefreshBtn)
        Me.Controls.Add(Me.tfsdrs_TreeView)
        Me.Controls.Add(Me.tfsdrs_ProgressBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "tfsdrs_mainFrm"
        Me.Text = "DOORS TFS v2 - 122408"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tfsdrs_TreeView As System.Windows.Forms.TreeView
    Friend WithEvents tfsdrs_RefreshBtn As System.Windows.Forms.Button
    Friend WithEvents tfsdrs_SynchBtn As System.Windows.Forms.Button
    Friend WithEvents tfsdrs_deleteLnkBtn As System.Windows.Forms.Button
    Friend WithEvents tfsdrs_CloseBtn As System.Windows.Forms.Button
    Friend WithEvents tfsdrs_InfoBox As System.Windows.Forms.RichTextBox
    Friend WithEvents tfsdrsTopcheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents tfsdrs_ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents tfsdrsLabel2 As System.Windows.Forms.Label
    Friend WithEvents tfsdrs_WitListView As System.Windows.Forms.ListView
    Friend WithEvents ID As System.Windows.Forms.ColumnHeader
    Friend WithEvents Title As System.Windows.Forms.ColumnHeader
    Friend WithEvents Rev As System.Windows.Forms.ColumnHeader
    Friend WithEvents Links As System.Windows.Forms.ColumnHeader
    Friend WithEvents tfsdrs_LinkListView As System.Windows.Forms.ListView
    Friend WithEvents LnkLinkType As System.Windows.Forms.ColumnHeader
    Friend WithEvents LnkDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents LnkComments As System.Windows.Forms.ColumnHeader
    Friend WithEvents LnkLink As System.Windows.Forms.ColumnHeader
    Friend WithEvents tfsdrs_SelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents Description As System.Windows.Forms.ColumnHeader
    Friend WithEvents LnkTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents tfsdrs_ProgressLabel As System.Windows.Forms.TextBox
End Class
