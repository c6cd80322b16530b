<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class tfsDrs_LinkControl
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.NavigateButtonPicture = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tfsdrs_lcListView = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.PlusButton = New System.Windows.Forms.PictureBox
        Me.MinusButton = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tfsdrs_lcviewbtn = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.tfsdrs_SynchBtn = New System.Windows.Forms.Button
        Me.tfsdrs_tabInfoBox1 = New System.Windows.Forms.TextBox
        Me.tfsdrs_ViewBtn1 = New System.Windows.Forms.Button
        Me.tfsdrs_ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.tfsdrs_tabInfoBox2 = New System.Windows.Forms.TextBox
        Me.tfsdrs_lcviewbtn2 = New System.Windows.Forms.Button
        Me.tfsdrs_lcListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.NavigateButtonPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PlusButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinusButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(7, 7)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.NavigateButtonPicture)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tfsdrs_lcListView)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PlusButton)
        Me.SplitContainer1.Panel1.Controls.Add(Me.MinusButton)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tfsdrs_lcviewbtn)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(476, 477)
        Me.SplitContainer1.SplitterDistance = 235
        Me.SplitContainer1.SplitterWidth = 2
        Me.SplitContainer1.TabIndex = 3
        '
        'NavigateButtonPicture
        '
        Me.NavigateButtonPicture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavigateButtonPicture.Image = My.Resources.Resources.outlink
        Me.NavigateButtonPicture.Location = New System.Drawing.Point(439, 3)
        Me.NavigateButtonPicture.Name = "NavigateButtonPicture"
        Me.NavigateButtonPicture.Size = New System.Drawing.Size(24, 21)
        Me.NavigateButtonPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.NavigateButtonPicture.TabIndex = 15
        Me.NavigateButtonPicture.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(201, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "- Expand to View Current DOORS Values"
        '
        'tfsdrs_lcListView
        '
        Me.tfsdrs_lcListView.AllowColumnReorder = True
        Me.tfsdrs_lcListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_lcListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.tfsdrs_lcListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tfsdrs_lcListView.FullRowSelect = True
        Me.tfsdrs_lcListView.GridLines = True
        Me.tfsdrs_lcListView.HideSelection = False
        Me.tfsdrs_lcListView.Location = New System.Drawing.Point(10, 27)
        Me.tfsdrs_lcListView.Name = "tfsdrs_lcListView"
        Me.tfsdrs_lcListView.Size = New System.Drawing.Size(456, 170)
        Me.tfsdrs_lcListView.TabIndex = 18
        Me.tfsdrs_lcListView.UseCompatibleStateImageBehavior = False
        Me.tfsdrs_lcListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Attribute"
        Me.ColumnHeader1.Width = 139
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Value"
        Me.ColumnHeader2.Width = 306
        '
        'PlusButton
        '
        Me.PlusButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PlusButton.Image = My.Resources.Resources.increase12
        Me.PlusButton.Location = New System.Drawing.Point(9, 208)
        Me.PlusButton.Name = "PlusButton"
        Me.PlusButton.Size = New System.Drawing.Size(16, 16)
        Me.PlusButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PlusButton.TabIndex = 17
        Me.PlusButton.TabStop = False
        '
        'MinusButton
        '
        Me.MinusButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MinusButton.Image = My.Resources.Resources.decrease11
        Me.MinusButton.Location = New System.Drawing.Point(8, 206)
        Me.MinusButton.Name = "MinusButton"
        Me.MinusButton.Size = New System.Drawing.Size(17, 16)
        Me.MinusButton.TabIndex = 16
        Me.MinusButton.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(141, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(170, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Imported:  DOORS Attributes"
        '
        'tfsdrs_lcviewbtn
        '
        Me.tfsdrs_lcviewbtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_lcviewbtn.Location = New System.Drawing.Point(389, 204)
        Me.tfsdrs_lcviewbtn.Name = "tfsdrs_lcviewbtn"
        Me.tfsdrs_lcviewbtn.Size = New System.Drawing.Size(70, 21)
        Me.tfsdrs_lcviewbtn.TabIndex = 5
        Me.tfsdrs_lcviewbtn.Text = "View Value"
        Me.tfsdrs_lcviewbtn.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(1, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(472, 240)
        Me.TabControl1.TabIndex = 11
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.tfsdrs_SynchBtn)
        Me.TabPage1.Controls.Add(Me.tfsdrs_tabInfoBox1)
        Me.TabPage1.Controls.Add(Me.tfsdrs_ViewBtn1)
        Me.TabPage1.Controls.Add(Me.tfsdrs_ListView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(464, 214)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Imported:  Current Value"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'tfsdrs_SynchBtn
        '
        Me.tfsdrs_SynchBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_SynchBtn.Location = New System.Drawing.Point(304, 185)
        Me.tfsdrs_SynchBtn.Name = "tfsdrs_SynchBtn"
        Me.tfsdrs_SynchBtn.Size = New System.Drawing.Size(73, 23)
        Me.tfsdrs_SynchBtn.TabIndex = 13
        Me.tfsdrs_SynchBtn.Text = "Synchronize"
        Me.tfsdrs_SynchBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_tabInfoBox1
        '
        Me.tfsdrs_tabInfoBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_tabInfoBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_tabInfoBox1.Location = New System.Drawing.Point(7, 183)
        Me.tfsdrs_tabInfoBox1.Multiline = True
        Me.tfsdrs_tabInfoBox1.Name = "tfsdrs_tabInfoBox1"
        Me.tfsdrs_tabInfoBox1.ReadOnly = True
        Me.tfsdrs_tabInfoBox1.Size = New System.Drawing.Size(287, 27)
        Me.tfsdrs_tabInfoBox1.TabIndex = 15
        '
        'tfsdrs_ViewBtn1
        '
        Me.tfsdrs_ViewBtn1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_ViewBtn1.Location = New System.Drawing.Point(384, 185)
        Me.tfsdrs_ViewBtn1.Name = "tfsdrs_ViewBtn1"
        Me.tfsdrs_ViewBtn1.Size = New System.Drawing.Size(71, 23)
        Me.tfsdrs_ViewBtn1.TabIndex = 14
        Me.tfsdrs_ViewBtn1.Text = "View Value"
        Me.tfsdrs_ViewBtn1.UseVisualStyleBackColor = True
        '
        'tfsdrs_ListView1
        '
        Me.tfsdrs_ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.tfsdrs_ListView1.FullRowSelect = True
        Me.tfsdrs_ListView1.GridLines = True
        Me.tfsdrs_ListView1.HideSelection = False
        Me.tfsdrs_ListView1.Location = New System.Drawing.Point(6, 16)
        Me.tfsdrs_ListView1.MultiSelect = False
        Me.tfsdrs_ListView1.Name = "tfsdrs_ListView1"
        Me.tfsdrs_ListView1.Size = New System.Drawing.Size(448, 161)
        Me.tfsdrs_ListView1.TabIndex = 0
        Me.tfsdrs_ListView1.UseCompatibleStateImageBehavior = False
        Me.tfsdrs_ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Attribute"
        Me.ColumnHeader5.Width = 136
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Value"
        Me.ColumnHeader6.Width = 319
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.tfsdrs_tabInfoBox2)
        Me.TabPage2.Controls.Add(Me.tfsdrs_lcviewbtn2)
        Me.TabPage2.Controls.Add(Me.tfsdrs_lcListView2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(464, 214)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Real Time Report  View"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'tfsdrs_tabInfoBox2
        '
        Me.tfsdrs_tabInfoBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_tabInfoBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_tabInfoBox2.Location = New System.Drawing.Point(4, 181)
        Me.tfsdrs_tabInfoBox2.Multiline = True
        Me.tfsdrs_tabInfoBox2.Name = "tfsdrs_tabInfoBox2"
        Me.tfsdrs_tabInfoBox2.ReadOnly = True
        Me.tfsdrs_tabInfoBox2.Size = New System.Drawing.Size(366, 27)
        Me.tfsdrs_tabInfoBox2.TabIndex = 16
        '
        'tfsdrs_lcviewbtn2
        '
        Me.tfsdrs_lcviewbtn2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_lcviewbtn2.Location = New System.Drawing.Point(385, 186)
        Me.tfsdrs_lcviewbtn2.Name = "tfsdrs_lcviewbtn2"
        Me.tfsdrs_lcviewbtn2.Size = New System.Drawing.Size(70, 22)
        Me.tfsdrs_lcviewbtn2.TabIndex = 11
        Me.tfsdrs_lcviewbtn2.Text = "View Value"
        Me.tfsdrs_lcviewbtn2.UseVisualStyleBackColor = True
        '
        'tfsdrs_lcListView2
        '
        Me.tfsdrs_lcListView2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_lcListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.tfsdrs_lcListView2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tfsdrs_lcListView2.FullRowSelect = True
        Me.tfsdrs_lcListView2.GridLines = True
        Me.tfsdrs_lcListView2.HideSelection = False
        Me.tfsdrs_lcListView2.Location = New System.Drawing.Point(0, 22)
        Me.tfsdrs_lcListView2.Name = "tfsdrs_lcListView2"
        Me.tfsdrs_lcListView2.Size = New System.Drawing.Size(461, 155)
        Me.tfsdrs_lcListView2.TabIndex = 3
        Me.tfsdrs_lcListView2.UseCompatibleStateImageBehavior = False
        Me.tfsdrs_lcListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Attribute"
        Me.ColumnHeader3.Width = 150
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Value"
        Me.ColumnHeader4.Width = 414
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.doors
        Me.PictureBox1.Location = New System.Drawing.Point(1, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(46, 35)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'tfsDrs_LinkControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "tfsDrs_LinkControl"
        Me.Size = New System.Drawing.Size(486, 490)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.NavigateButtonPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PlusButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinusButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tfsdrs_lcviewbtn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents NavigateButtonPicture As System.Windows.Forms.PictureBox
    Friend WithEvents MinusButton As System.Windows.Forms.PictureBox
    Friend WithEvents PlusButton As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents tfsdrs_lcListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tfsdrs_lcviewbtn2 As System.Windows.Forms.Button
    Friend WithEvents tfsdrs_ListView1 As System.Windows.Forms.ListView
    Friend WithEvents tfsdrs_lcListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tfsdrs_ViewBtn1 As System.Windows.Forms.Button
    Friend WithEvents tfsdrs_SynchBtn As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tfsdrs_tabInfoBox1 As System.Windows.Forms.TextBox
    Friend WithEvents tfsdrs_tabInfoBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
