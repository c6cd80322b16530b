<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class tfsdrs_MenuForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(tfsdrs_MenuForm))
        Me.tfsdrs_TabControl1 = New System.Windows.Forms.TabControl
        Me.tfsTabPage0 = New System.Windows.Forms.TabPage
        Me.tfsTab_GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tfsdrs_SelectedWorkitems = New System.Windows.Forms.TextBox
        Me.tfsdrs_TotalWorkItems = New System.Windows.Forms.TextBox
        Me.tfsdrs_ActiveDocName = New System.Windows.Forms.TextBox
        Me.tfsTab_SynchOptions = New System.Windows.Forms.GroupBox
        Me.tfsTab_RadioSynchCurrent = New System.Windows.Forms.RadioButton
        Me.tfsTab_RadioSynchAll = New System.Windows.Forms.RadioButton
        Me.tfsTab_RadioSelected = New System.Windows.Forms.RadioButton
        Me.drsTabPage1 = New System.Windows.Forms.TabPage
        Me.drsTskTab_CheckBoxMakeLinks = New System.Windows.Forms.CheckBox
        Me.drsTskTab_GrpItemsSelected = New System.Windows.Forms.GroupBox
        Me.drsTskTab_RadioAll = New System.Windows.Forms.RadioButton
        Me.drsTskTab_RadioSelected = New System.Windows.Forms.RadioButton
        Me.drsTskTab_RadioCurrent = New System.Windows.Forms.RadioButton
        Me.drsCreateTab_GrpNumbeCreated = New System.Windows.Forms.GroupBox
        Me.drsTskTab_NumTask2Create = New System.Windows.Forms.NumericUpDown
        Me.drsTskTab_RadioCreateMultipleTask = New System.Windows.Forms.RadioButton
        Me.drsTskTab_RadioCreateSingleTask = New System.Windows.Forms.RadioButton
        Me.drsTabPage2 = New System.Windows.Forms.TabPage
        Me.drsLnkTab_Items2Lnk = New System.Windows.Forms.GroupBox
        Me.drsLnkTab_RadioAllItems = New System.Windows.Forms.RadioButton
        Me.drsLnkTab_RadioSelectedItem = New System.Windows.Forms.RadioButton
        Me.drsLnkTab_RadioCurrentItem = New System.Windows.Forms.RadioButton
        Me.drsLnkTab_Direction = New System.Windows.Forms.GroupBox
        Me.drsLnkTab_Radio2Drs = New System.Windows.Forms.RadioButton
        Me.drsLnkTab_Radio2Tfs = New System.Windows.Forms.RadioButton
        Me.tfsdrs_drsTabToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tfsdrsTab_ClostBtn = New System.Windows.Forms.Button
        Me.tfsdrs_ShowMain = New System.Windows.Forms.Button
        Me.tfsdrsMenu_ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.tfsdrs_ProgressLabel1 = New System.Windows.Forms.TextBox
        Me.tfsdrsTab_StartBtn = New System.Windows.Forms.Button
        Me.tfsdrsMenu_InfoTextBox = New System.Windows.Forms.TextBox
        Me.tfsdrsTab_CancelBtn = New System.Windows.Forms.Button
        Me.tfsdrs_TabControl1.SuspendLayout()
        Me.tfsTabPage0.SuspendLayout()
        Me.tfsTab_GroupBox1.SuspendLayout()
        Me.tfsTab_SynchOptions.SuspendLayout()
        Me.drsTabPage1.SuspendLayout()
        Me.drsTskTab_GrpItemsSelected.SuspendLayout()
        Me.drsCreateTab_GrpNumbeCreated.SuspendLayout()
        CType(Me.drsTskTab_NumTask2Create, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.drsTabPage2.SuspendLayout()
        Me.drsLnkTab_Items2Lnk.SuspendLayout()
        Me.drsLnkTab_Direction.SuspendLayout()
        Me.SuspendLayout()
        '
        'tfsdrs_TabControl1
        '
        Me.tfsdrs_TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrs_TabControl1.Controls.Add(Me.tfsTabPage0)
        Me.tfsdrs_TabControl1.Controls.Add(Me.drsTabPage1)
        Me.tfsdrs_TabControl1.Controls.Add(Me.drsTabPage2)
        Me.tfsdrs_TabControl1.Location = New System.Drawing.Point(-1, -1)
        Me.tfsdrs_TabControl1.Name = "tfsdrs_TabControl1"
        Me.tfsdrs_TabControl1.SelectedIndex = 0
        Me.tfsdrs_TabControl1.Size = New System.Drawing.Size(298, 173)
        Me.tfsdrs_TabControl1.TabIndex = 11
        Me.tfsdrs_TabControl1.Tag = ""
        '
        'tfsTabPage0
        '
        Me.tfsTabPage0.Controls.Add(Me.tfsTab_GroupBox1)
        Me.tfsTabPage0.Controls.Add(Me.tfsTab_SynchOptions)
        Me.tfsTabPage0.Location = New System.Drawing.Point(4, 22)
        Me.tfsTabPage0.Name = "tfsTabPage0"
        Me.tfsTabPage0.Padding = New System.Windows.Forms.Padding(3)
        Me.tfsTabPage0.Size = New System.Drawing.Size(290, 147)
        Me.tfsTabPage0.TabIndex = 0
        Me.tfsTabPage0.Tag = "0"
        Me.tfsTabPage0.Text = "TFS"
        Me.tfsTabPage0.UseVisualStyleBackColor = True
        '
        'tfsTab_GroupBox1
        '
        Me.tfsTab_GroupBox1.Controls.Add(Me.Label3)
        Me.tfsTab_GroupBox1.Controls.Add(Me.Label2)
        Me.tfsTab_GroupBox1.Controls.Add(Me.Label1)
        Me.tfsTab_GroupBox1.Controls.Add(Me.tfsdrs_SelectedWorkitems)
        Me.tfsTab_GroupBox1.Controls.Add(Me.tfsdrs_TotalWorkItems)
        Me.tfsTab_GroupBox1.Controls.Add(Me.tfsdrs_ActiveDocName)
        Me.tfsTab_GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.tfsTab_GroupBox1.Name = "tfsTab_GroupBox1"
        Me.tfsTab_GroupBox1.Size = New System.Drawing.Size(277, 70)
        Me.tfsTab_GroupBox1.TabIndex = 25
        Me.tfsTab_GroupBox1.TabStop = False
        Me.tfsTab_GroupBox1.Tag = "0.1"
        Me.tfsTab_GroupBox1.Text = "Current Query Results"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Document:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(125, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Selected:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "WorkItems:"
        '
        'tfsdrs_SelectedWorkitems
        '
        Me.tfsdrs_SelectedWorkitems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_SelectedWorkitems.Location = New System.Drawing.Point(183, 44)
        Me.tfsdrs_SelectedWorkitems.Name = "tfsdrs_SelectedWorkitems"
        Me.tfsdrs_SelectedWorkitems.ReadOnly = True
        Me.tfsdrs_SelectedWorkitems.Size = New System.Drawing.Size(74, 13)
        Me.tfsdrs_SelectedWorkitems.TabIndex = 29
        Me.tfsdrs_SelectedWorkitems.Text = "aaa"
        '
        'tfsdrs_TotalWorkItems
        '
        Me.tfsdrs_TotalWorkItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_TotalWorkItems.Location = New System.Drawing.Point(71, 44)
        Me.tfsdrs_TotalWorkItems.Name = "tfsdrs_TotalWorkItems"
        Me.tfsdrs_TotalWorkItems.ReadOnly = True
        Me.tfsdrs_TotalWorkItems.Size = New System.Drawing.Size(61, 13)
        Me.tfsdrs_TotalWorkItems.TabIndex = 28
        Me.tfsdrs_TotalWorkItems.Text = "aa"
        '
        'tfsdrs_ActiveDocName
        '
        Me.tfsdrs_ActiveDocName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_ActiveDocName.Location = New System.Drawing.Point(69, 20)
        Me.tfsdrs_ActiveDocName.Name = "tfsdrs_ActiveDocName"
        Me.tfsdrs_ActiveDocName.ReadOnly = True
        Me.tfsdrs_ActiveDocName.Size = New System.Drawing.Size(170, 13)
        Me.tfsdrs_ActiveDocName.TabIndex = 27
        Me.tfsdrs_ActiveDocName.Text = "aaa"
        '
        'tfsTab_SynchOptions
        '
        Me.tfsTab_SynchOptions.Controls.Add(Me.tfsTab_RadioSynchCurrent)
        Me.tfsTab_SynchOptions.Controls.Add(Me.tfsTab_RadioSynchAll)
        Me.tfsTab_SynchOptions.Controls.Add(Me.tfsTab_RadioSelected)
        Me.tfsTab_SynchOptions.Location = New System.Drawing.Point(6, 79)
        Me.tfsTab_SynchOptions.Name = "tfsTab_SynchOptions"
        Me.tfsTab_SynchOptions.Size = New System.Drawing.Size(277, 57)
        Me.tfsTab_SynchOptions.TabIndex = 24
        Me.tfsTab_SynchOptions.TabStop = False
        Me.tfsTab_SynchOptions.Tag = "0.2"
        Me.tfsTab_SynchOptions.Text = "Items To Synchronize"
        '
        'tfsTab_RadioSynchCurrent
        '
        Me.tfsTab_RadioSynchCurrent.AutoSize = True
        Me.tfsTab_RadioSynchCurrent.Checked = True
        Me.tfsTab_RadioSynchCurrent.Location = New System.Drawing.Point(21, 22)
        Me.tfsTab_RadioSynchCurrent.Name = "tfsTab_RadioSynchCurrent"
        Me.tfsTab_RadioSynchCurrent.Size = New System.Drawing.Size(59, 17)
        Me.tfsTab_RadioSynchCurrent.TabIndex = 29
        Me.tfsTab_RadioSynchCurrent.TabStop = True
        Me.tfsTab_RadioSynchCurrent.Tag = "1"
        Me.tfsTab_RadioSynchCurrent.Text = "Current"
        Me.tfsTab_RadioSynchCurrent.UseVisualStyleBackColor = True
        '
        'tfsTab_RadioSynchAll
        '
        Me.tfsTab_RadioSynchAll.AutoSize = True
        Me.tfsTab_RadioSynchAll.Location = New System.Drawing.Point(178, 22)
        Me.tfsTab_RadioSynchAll.Name = "tfsTab_RadioSynchAll"
        Me.tfsTab_RadioSynchAll.Size = New System.Drawing.Size(86, 17)
        Me.tfsTab_RadioSynchAll.TabIndex = 28
        Me.tfsTab_RadioSynchAll.Tag = "3"
        Me.tfsTab_RadioSynchAll.Text = "All In Results"
        Me.tfsTab_RadioSynchAll.UseVisualStyleBackColor = True
        '
        'tfsTab_RadioSelected
        '
        Me.tfsTab_RadioSelected.AutoSize = True
        Me.tfsTab_RadioSelected.Location = New System.Drawing.Point(98, 22)
        Me.tfsTab_RadioSelected.Name = "tfsTab_RadioSelected"
        Me.tfsTab_RadioSelected.Size = New System.Drawing.Size(67, 17)
        Me.tfsTab_RadioSelected.TabIndex = 27
        Me.tfsTab_RadioSelected.Tag = "2"
        Me.tfsTab_RadioSelected.Text = "Selected"
        Me.tfsTab_RadioSelected.UseVisualStyleBackColor = True
        '
        'drsTabPage1
        '
        Me.drsTabPage1.Controls.Add(Me.drsTskTab_CheckBoxMakeLinks)
        Me.drsTabPage1.Controls.Add(Me.drsTskTab_GrpItemsSelected)
        Me.drsTabPage1.Controls.Add(Me.drsCreateTab_GrpNumbeCreated)
        Me.drsTabPage1.Location = New System.Drawing.Point(4, 22)
        Me.drsTabPage1.Name = "drsTabPage1"
        Me.drsTabPage1.Size = New System.Drawing.Size(290, 147)
        Me.drsTabPage1.TabIndex = 2
        Me.drsTabPage1.Tag = "1"
        Me.drsTabPage1.Text = "DOORS: Create Tasks"
        Me.drsTabPage1.UseVisualStyleBackColor = True
        '
        'drsTskTab_CheckBoxMakeLinks
        '
        Me.drsTskTab_CheckBoxMakeLinks.AutoSize = True
        Me.drsTskTab_CheckBoxMakeLinks.Checked = True
        Me.drsTskTab_CheckBoxMakeLinks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.drsTskTab_CheckBoxMakeLinks.Location = New System.Drawing.Point(14, 121)
        Me.drsTskTab_CheckBoxMakeLinks.Name = "drsTskTab_CheckBoxMakeLinks"
        Me.drsTskTab_CheckBoxMakeLinks.Size = New System.Drawing.Size(87, 17)
        Me.drsTskTab_CheckBoxMakeLinks.TabIndex = 3
        Me.drsTskTab_CheckBoxMakeLinks.Text = "Make Links?"
        Me.drsTskTab_CheckBoxMakeLinks.UseVisualStyleBackColor = True
        '
        'drsTskTab_GrpItemsSelected
        '
        Me.drsTskTab_GrpItemsSelected.Controls.Add(Me.drsTskTab_RadioAll)
        Me.drsTskTab_GrpItemsSelected.Controls.Add(Me.drsTskTab_RadioSelected)
        Me.drsTskTab_GrpItemsSelected.Controls.Add(Me.drsTskTab_RadioCurrent)
        Me.drsTskTab_GrpItemsSelected.Location = New System.Drawing.Point(156, 12)
        Me.drsTskTab_GrpItemsSelected.Name = "drsTskTab_GrpItemsSelected"
        Me.drsTskTab_GrpItemsSelected.Size = New System.Drawing.Size(117, 100)
        Me.drsTskTab_GrpItemsSelected.TabIndex = 2
        Me.drsTskTab_GrpItemsSelected.TabStop = False
        Me.drsTskTab_GrpItemsSelected.Tag = "1.2"
        Me.drsTskTab_GrpItemsSelected.Text = "DOORS Objects"
        '
        'drsTskTab_RadioAll
        '
        Me.drsTskTab_RadioAll.AutoSize = True
        Me.drsTskTab_RadioAll.Location = New System.Drawing.Point(15, 69)
        Me.drsTskTab_RadioAll.Name = "drsTskTab_RadioAll"
        Me.drsTskTab_RadioAll.Size = New System.Drawing.Size(85, 17)
        Me.drsTskTab_RadioAll.TabIndex = 2
        Me.drsTskTab_RadioAll.Tag = "3"
        Me.drsTskTab_RadioAll.Text = "All In Display"
        Me.drsTskTab_RadioAll.UseVisualStyleBackColor = True
        '
        'drsTskTab_RadioSelected
        '
        Me.drsTskTab_RadioSelected.AutoSize = True
        Me.drsTskTab_RadioSelected.Location = New System.Drawing.Point(15, 44)
        Me.drsTskTab_RadioSelected.Name = "drsTskTab_RadioSelected"
        Me.drsTskTab_RadioSelected.Size = New System.Drawing.Size(67, 17)
        Me.drsTskTab_RadioSelected.TabIndex = 1
        Me.drsTskTab_RadioSelected.Tag = "2"
        Me.drsTskTab_RadioSelected.Text = "Selected"
        Me.drsTskTab_RadioSelected.UseVisualStyleBackColor = True
        '
        'drsTskTab_RadioCurrent
        '
        Me.drsTskTab_RadioCurrent.AutoSize = True
        Me.drsTskTab_RadioCurrent.Checked = True
        Me.drsTskTab_RadioCurrent.Location = New System.Drawing.Point(15, 20)
        Me.drsTskTab_RadioCurrent.Name = "drsTskTab_RadioCurrent"
        Me.drsTskTab_RadioCurrent.Size = New System.Drawing.Size(59, 17)
        Me.drsTskTab_RadioCurrent.TabIndex = 0
        Me.drsTskTab_RadioCurrent.TabStop = True
        Me.drsTskTab_RadioCurrent.Tag = "1"
        Me.drsTskTab_RadioCurrent.Text = "Current"
        Me.drsTskTab_RadioCurrent.UseVisualStyleBackColor = True
        '
        'drsCreateTab_GrpNumbeCreated
        '
        Me.drsCreateTab_GrpNumbeCreated.Controls.Add(Me.drsTskTab_NumTask2Create)
        Me.drsCreateTab_GrpNumbeCreated.Controls.Add(Me.drsTskTab_RadioCreateMultipleTask)
        Me.drsCreateTab_GrpNumbeCreated.Controls.Add(Me.drsTskTab_RadioCreateSingleTask)
        Me.drsCreateTab_GrpNumbeCreated.Location = New System.Drawing.Point(14, 11)
        Me.drsCreateTab_GrpNumbeCreated.Name = "drsCreateTab_GrpNumbeCreated"
        Me.drsCreateTab_GrpNumbeCreated.Size = New System.Drawing.Size(113, 100)
        Me.drsCreateTab_GrpNumbeCreated.TabIndex = 0
        Me.drsCreateTab_GrpNumbeCreated.TabStop = False
        Me.drsCreateTab_GrpNumbeCreated.Tag = "1.1"
        Me.drsCreateTab_GrpNumbeCreated.Text = "Tasks Created"
        '
        'drsTskTab_NumTask2Create
        '
        Me.drsTskTab_NumTask2Create.Location = New System.Drawing.Point(9, 66)
        Me.drsTskTab_NumTask2Create.Name = "drsTskTab_NumTask2Create"
        Me.drsTskTab_NumTask2Create.Size = New System.Drawing.Size(56, 20)
        Me.drsTskTab_NumTask2Create.TabIndex = 2
        Me.drsTskTab_NumTask2Create.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'drsTskTab_RadioCreateMultipleTask
        '
        Me.drsTskTab_RadioCreateMultipleTask.AutoSize = True
        Me.drsTskTab_RadioCreateMultipleTask.Location = New System.Drawing.Point(9, 42)
        Me.drsTskTab_RadioCreateMultipleTask.Name = "drsTskTab_RadioCreateMultipleTask"
        Me.drsTskTab_RadioCreateMultipleTask.Size = New System.Drawing.Size(93, 17)
        Me.drsTskTab_RadioCreateMultipleTask.TabIndex = 1
        Me.drsTskTab_RadioCreateMultipleTask.Tag = "2"
        Me.drsTskTab_RadioCreateMultipleTask.Text = "Multiple Tasks"
        Me.drsTskTab_RadioCreateMultipleTask.UseVisualStyleBackColor = True
        '
        'drsTskTab_RadioCreateSingleTask
        '
        Me.drsTskTab_RadioCreateSingleTask.AutoSize = True
        Me.drsTskTab_RadioCreateSingleTask.Checked = True
        Me.drsTskTab_RadioCreateSingleTask.Location = New System.Drawing.Point(9, 19)
        Me.drsTskTab_RadioCreateSingleTask.Name = "drsTskTab_RadioCreateSingleTask"
        Me.drsTskTab_RadioCreateSingleTask.Size = New System.Drawing.Size(81, 17)
        Me.drsTskTab_RadioCreateSingleTask.TabIndex = 0
        Me.drsTskTab_RadioCreateSingleTask.TabStop = True
        Me.drsTskTab_RadioCreateSingleTask.Tag = "1"
        Me.drsTskTab_RadioCreateSingleTask.Text = "Single Task"
        Me.drsTskTab_RadioCreateSingleTask.UseVisualStyleBackColor = True
        '
        'drsTabPage2
        '
        Me.drsTabPage2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.drsTabPage2.Controls.Add(Me.drsLnkTab_Items2Lnk)
        Me.drsTabPage2.Controls.Add(Me.drsLnkTab_Direction)
        Me.drsTabPage2.Location = New System.Drawing.Point(4, 22)
        Me.drsTabPage2.Name = "drsTabPage2"
        Me.drsTabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.drsTabPage2.Size = New System.Drawing.Size(290, 147)
        Me.drsTabPage2.TabIndex = 1
        Me.drsTabPage2.Tag = "2"
        Me.drsTabPage2.Text = "DOORS: Linking"
        Me.drsTabPage2.UseVisualStyleBackColor = True
        '
        'drsLnkTab_Items2Lnk
        '
        Me.drsLnkTab_Items2Lnk.Controls.Add(Me.drsLnkTab_RadioAllItems)
        Me.drsLnkTab_Items2Lnk.Controls.Add(Me.drsLnkTab_RadioSelectedItem)
        Me.drsLnkTab_Items2Lnk.Controls.Add(Me.drsLnkTab_RadioCurrentItem)
        Me.drsLnkTab_Items2Lnk.Location = New System.Drawing.Point(155, 22)
        Me.drsLnkTab_Items2Lnk.Name = "drsLnkTab_Items2Lnk"
        Me.drsLnkTab_Items2Lnk.Size = New System.Drawing.Size(117, 88)
        Me.drsLnkTab_Items2Lnk.TabIndex = 2
        Me.drsLnkTab_Items2Lnk.TabStop = False
        Me.drsLnkTab_Items2Lnk.Tag = "2.2"
        Me.drsLnkTab_Items2Lnk.Text = "Items To Link"
        '
        'drsLnkTab_RadioAllItems
        '
        Me.drsLnkTab_RadioAllItems.AutoSize = True
        Me.drsLnkTab_RadioAllItems.Location = New System.Drawing.Point(15, 65)
        Me.drsLnkTab_RadioAllItems.Name = "drsLnkTab_RadioAllItems"
        Me.drsLnkTab_RadioAllItems.Size = New System.Drawing.Size(85, 17)
        Me.drsLnkTab_RadioAllItems.TabIndex = 2
        Me.drsLnkTab_RadioAllItems.Tag = "3"
        Me.drsLnkTab_RadioAllItems.Text = "All In Display"
        Me.drsLnkTab_RadioAllItems.UseVisualStyleBackColor = True
        '
        'drsLnkTab_RadioSelectedItem
        '
        Me.drsLnkTab_RadioSelectedItem.AutoSize = True
        Me.drsLnkTab_RadioSelectedItem.Checked = True
        Me.drsLnkTab_RadioSelectedItem.Location = New System.Drawing.Point(15, 42)
        Me.drsLnkTab_RadioSelectedItem.Name = "drsLnkTab_RadioSelectedItem"
        Me.drsLnkTab_RadioSelectedItem.Size = New System.Drawing.Size(95, 17)
        Me.drsLnkTab_RadioSelectedItem.TabIndex = 1
        Me.drsLnkTab_RadioSelectedItem.TabStop = True
        Me.drsLnkTab_RadioSelectedItem.Tag = "2"
        Me.drsLnkTab_RadioSelectedItem.Text = "Selected Items"
        Me.drsLnkTab_RadioSelectedItem.UseVisualStyleBackColor = True
        '
        'drsLnkTab_RadioCurrentItem
        '
        Me.drsLnkTab_RadioCurrentItem.AutoSize = True
        Me.drsLnkTab_RadioCurrentItem.Location = New System.Drawing.Point(15, 19)
        Me.drsLnkTab_RadioCurrentItem.Name = "drsLnkTab_RadioCurrentItem"
        Me.drsLnkTab_RadioCurrentItem.Size = New System.Drawing.Size(82, 17)
        Me.drsLnkTab_RadioCurrentItem.TabIndex = 0
        Me.drsLnkTab_RadioCurrentItem.Tag = "1"
        Me.drsLnkTab_RadioCurrentItem.Text = "Current Item"
        Me.drsLnkTab_RadioCurrentItem.UseVisualStyleBackColor = True
        '
        'drsLnkTab_Direction
        '
        Me.drsLnkTab_Direction.Controls.Add(Me.drsLnkTab_Radio2Drs)
        Me.drsLnkTab_Direction.Controls.Add(Me.drsLnkTab_Radio2Tfs)
        Me.drsLnkTab_Direction.Location = New System.Drawing.Point(10, 22)
        Me.drsLnkTab_Direction.Name = "drsLnkTab_Direction"
        Me.drsLnkTab_Direction.Size = New System.Drawing.Size(132, 87)
        Me.drsLnkTab_Direction.TabIndex = 1
        Me.drsLnkTab_Direction.TabStop = False
        Me.drsLnkTab_Direction.Tag = "2.1"
        Me.drsLnkTab_Direction.Text = "Direction"
        '
        'drsLnkTab_Radio2Drs
        '
        Me.drsLnkTab_Radio2Drs.AutoSize = True
        Me.drsLnkTab_Radio2Drs.Location = New System.Drawing.Point(15, 55)
        Me.drsLnkTab_Radio2Drs.Name = "drsLnkTab_Radio2Drs"
        Me.drsLnkTab_Radio2Drs.Size = New System.Drawing.Size(105, 17)
        Me.drsLnkTab_Radio2Drs.TabIndex = 1
        Me.drsLnkTab_Radio2Drs.Tag = "2"
        Me.drsLnkTab_Radio2Drs.Text = "TFS ---> DOORS"
        Me.drsLnkTab_Radio2Drs.UseVisualStyleBackColor = True
        '
        'drsLnkTab_Radio2Tfs
        '
        Me.drsLnkTab_Radio2Tfs.AutoSize = True
        Me.drsLnkTab_Radio2Tfs.Checked = True
        Me.drsLnkTab_Radio2Tfs.Location = New System.Drawing.Point(16, 25)
        Me.drsLnkTab_Radio2Tfs.Name = "drsLnkTab_Radio2Tfs"
        Me.drsLnkTab_Radio2Tfs.Size = New System.Drawing.Size(105, 17)
        Me.drsLnkTab_Radio2Tfs.TabIndex = 0
        Me.drsLnkTab_Radio2Tfs.TabStop = True
        Me.drsLnkTab_Radio2Tfs.Tag = "1"
        Me.drsLnkTab_Radio2Tfs.Text = "TFS <--- DOORS"
        Me.drsLnkTab_Radio2Tfs.UseVisualStyleBackColor = True
        '
        'tfsdrsTab_ClostBtn
        '
        Me.tfsdrsTab_ClostBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrsTab_ClostBtn.Location = New System.Drawing.Point(234, 221)
        Me.tfsdrsTab_ClostBtn.Name = "tfsdrsTab_ClostBtn"
        Me.tfsdrsTab_ClostBtn.Size = New System.Drawing.Size(48, 21)
        Me.tfsdrsTab_ClostBtn.TabIndex = 23
        Me.tfsdrsTab_ClostBtn.Text = "Close"
        Me.tfsdrsTab_ClostBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_ShowMain
        '
        Me.tfsdrs_ShowMain.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tfsdrs_ShowMain.Enabled = True
        Me.tfsdrs_ShowMain.Location = New System.Drawing.Point(4, 221)
        Me.tfsdrs_ShowMain.Name = "tfsdrs_ShowMain"
        Me.tfsdrs_ShowMain.Size = New System.Drawing.Size(90, 21)
        Me.tfsdrs_ShowMain.TabIndex = 24
        Me.tfsdrs_ShowMain.Text = "Show Interface Dialog ..."
        Me.tfsdrs_ShowMain.UseVisualStyleBackColor = True
        Me.tfsdrs_ShowMain.Visible = True
        '
        'tfsdrsMenu_ProgressBar1
        '
        Me.tfsdrsMenu_ProgressBar1.BackColor = System.Drawing.SystemColors.Control
        Me.tfsdrsMenu_ProgressBar1.Location = New System.Drawing.Point(65, 176)
        Me.tfsdrsMenu_ProgressBar1.Name = "tfsdrsMenu_ProgressBar1"
        Me.tfsdrsMenu_ProgressBar1.Size = New System.Drawing.Size(227, 12)
        Me.tfsdrsMenu_ProgressBar1.TabIndex = 25
        '
        'tfsdrs_ProgressLabel1
        '
        Me.tfsdrs_ProgressLabel1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tfsdrs_ProgressLabel1.Location = New System.Drawing.Point(-1, 175)
        Me.tfsdrs_ProgressLabel1.Name = "tfsdrs_ProgressLabel1"
        Me.tfsdrs_ProgressLabel1.ReadOnly = True
        Me.tfsdrs_ProgressLabel1.Size = New System.Drawing.Size(63, 13)
        Me.tfsdrs_ProgressLabel1.TabIndex = 26
        Me.tfsdrs_ProgressLabel1.Text = "1000 of 1000"
        Me.tfsdrs_ProgressLabel1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tfsdrsTab_StartBtn
        '
        Me.tfsdrsTab_StartBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrsTab_StartBtn.Location = New System.Drawing.Point(98, 221)
        Me.tfsdrsTab_StartBtn.Name = "tfsdrsTab_StartBtn"
        Me.tfsdrsTab_StartBtn.Size = New System.Drawing.Size(55, 21)
        Me.tfsdrsTab_StartBtn.TabIndex = 27
        Me.tfsdrsTab_StartBtn.Text = "Start"
        Me.tfsdrsTab_StartBtn.UseVisualStyleBackColor = True
        '
        'tfsdrsMenu_InfoTextBox
        '
        Me.tfsdrsMenu_InfoTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrsMenu_InfoTextBox.Location = New System.Drawing.Point(-1, 171)
        Me.tfsdrsMenu_InfoTextBox.Multiline = True
        Me.tfsdrsMenu_InfoTextBox.Name = "tfsdrsMenu_InfoTextBox"
        Me.tfsdrsMenu_InfoTextBox.ReadOnly = True
        Me.tfsdrsMenu_InfoTextBox.Size = New System.Drawing.Size(293, 41)
        Me.tfsdrsMenu_InfoTextBox.TabIndex = 28
        Me.tfsdrsMenu_InfoTextBox.Text = "aaaaa"
        '
        'tfsdrsTab_CancelBtn
        '
        Me.tfsdrsTab_CancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tfsdrsTab_CancelBtn.Enabled = False
        Me.tfsdrsTab_CancelBtn.Location = New System.Drawing.Point(167, 221)
        Me.tfsdrsTab_CancelBtn.Name = "tfsdrsTab_CancelBtn"
        Me.tfsdrsTab_CancelBtn.Size = New System.Drawing.Size(55, 21)
        Me.tfsdrsTab_CancelBtn.TabIndex = 29
        Me.tfsdrsTab_CancelBtn.Text = "Cancel"
        Me.tfsdrsTab_CancelBtn.UseVisualStyleBackColor = True
        '
        'tfsdrs_MenuForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(290, 248)
        Me.Controls.Add(Me.tfsdrsTab_CancelBtn)
        Me.Controls.Add(Me.tfsdrsMenu_InfoTextBox)
        Me.Controls.Add(Me.tfsdrsTab_StartBtn)
        Me.Controls.Add(Me.tfsdrs_ProgressLabel1)
        Me.Controls.Add(Me.tfsdrsMenu_ProgressBar1)
        Me.Controls.Add(Me.tfsdrs_ShowMain)
        Me.Controls.Add(Me.tfsdrsTab_ClostBtn)
        Me.Controls.Add(Me.tfsdrs_TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "tfsdrs_MenuForm"
        Me.Text = "DOORS TFS  Menu"
        Me.tfsdrs_TabControl1.ResumeLayout(False)
        Me.tfsTabPage0.ResumeLayout(False)
        Me.tfsTab_GroupBox1.ResumeLayout(False)
        Me.tfsTab_GroupBox1.PerformLayout()
        Me.tfsTab_SynchOptions.ResumeLayout(False)
        Me.tfsTab_SynchOptions.PerformLayout()
        Me.drsTabPage1.ResumeLayout(False)
        Me.drsTabPage1.PerformLayout()
        Me.drsTskTab_GrpItemsSelected.ResumeLayout(False)
        Me.drsTskTab_GrpItemsSelected.PerformLayout()
        Me.drsCreateTab_GrpNumbeCreated.ResumeLayout(False)
        Me.drsCreateTab_GrpNumbeCreated.PerformLayout()
        CType(Me.drsTskTab_NumTask2Create, System.ComponentModel.ISupportInitialize).EndInit()
        Me.drsTabPage2.ResumeLayout(False)
        Me.drsLnkTab_Items2Lnk.ResumeLayout(False)
        Me.drsLnkTab_Items2Lnk.PerformLayout()
        Me.drsLnkTab_Direction.ResumeLayout(False)
        Me.drsLnkTab_Direction.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tfsdrs_TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tfsTabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents drsTabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents tfsdrs_drsTabToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents tfsTab_SynchOptions As System.Windows.Forms.GroupBox
    Friend WithEvents tfsTab_RadioSynchAll As System.Windows.Forms.RadioButton
    Friend WithEvents tfsTab_RadioSelected As System.Windows.Forms.RadioButton
    Friend WithEvents drsTabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents drsLnkTab_Direction As System.Windows.Forms.GroupBox
    Friend WithEvents drsLnkTab_Radio2Tfs As System.Windows.Forms.RadioButton
    Friend WithEvents drsLnkTab_Radio2Drs As System.Windows.Forms.RadioButton
    Friend WithEvents drsLnkTab_Items2Lnk As System.Windows.Forms.GroupBox
    Friend WithEvents drsLnkTab_RadioAllItems As System.Windows.Forms.RadioButton
    Friend WithEvents drsLnkTab_RadioSelectedItem As System.Windows.Forms.RadioButton
    Friend WithEvents drsLnkTab_RadioCurrentItem As System.Windows.Forms.RadioButton
    Friend WithEvents tfsdrsTab_ClostBtn As System.Windows.Forms.Button
    Friend WithEvents tfsdrs_ShowMain As System.Windows.Forms.Button
    Friend WithEvents tfsdrsMenu_ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents tfsdrs_ProgressLabel1 As System.Windows.Forms.TextBox
    Friend WithEvents tfsdrsTab_StartBtn As System.Windows.Forms.Button
    Friend WithEvents tfsTab_GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tfsdrs_SelectedWorkitems As System.Windows.Forms.TextBox
    Friend WithEvents tfsdrs_TotalWorkItems As System.Windows.Forms.TextBox
    Friend WithEvents tfsdrs_ActiveDocName As System.Windows.Forms.TextBox
    Friend WithEvents tfsTab_RadioSynchCurrent As System.Windows.Forms.RadioButton
    Friend WithEvents drsTskTab_GrpItemsSelected As System.Windows.Forms.GroupBox
    Friend WithEvents drsTskTab_RadioAll As System.Windows.Forms.RadioButton
    Friend WithEvents drsTskTab_RadioSelected As System.Windows.Forms.RadioButton
    Friend WithEvents drsTskTab_RadioCurrent As System.Windows.Forms.RadioButton
    Friend WithEvents drsCreateTab_GrpNumbeCreated As System.Windows.Forms.GroupBox
    Friend WithEvents drsTskTab_RadioCreateMultipleTask As System.Windows.Forms.RadioButton
    Friend WithEvents drsTskTab_RadioCreateSingleTask As System.Windows.Forms.RadioButton
    Friend WithEvents drsTskTab_NumTask2Create As System.Windows.Forms.NumericUpDown
    Friend WithEvents drsTskTab_CheckBoxMakeLinks As System.Windows.Forms.CheckBox
    Friend WithEvents tfsdrsMenu_InfoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents tfsdrsTab_CancelBtn As System.Windows.Forms.Button
End Class
