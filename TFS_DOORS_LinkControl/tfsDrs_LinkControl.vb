' Shows and maintains a work item link to a DOORS object inside a Team Foundation link dialog.
' Initialize keeps the link, work item, host services and server, builds the log, DOORS and link
' helpers, and fills the static list with the link's stored field values before collapsing the
' control. Expanding queries DOORS for the object's current attributes as XML, lists them, and
' paints stored rows red where they differ, which enables the synch button. Synchronizing runs
' SynchLink and then copies the current DOORS values into the stored rows, while the second tab
' re-queries DOORS each time it is selected. Every view button opens a viewer for the selected row
' of its own list and is enabled only while that list has a selection.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.TeamFoundation.Server
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports System.Xml
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports tfsOptions = Microsoft.TeamFoundation.Client.Options
Imports Microsoft.VisualStudio.TeamFoundation


Public Class tfsDrs_LinkControl
    Implements IDialogControl

    'Global Variables
    Dim lnk As Link = Nothing
    Dim wit As WorkItem = Nothing
    Dim _drs As tfsdrs_Doors = Nothing
    Dim _log As tfsdrs_Log = Nothing
    Dim _drsLink As tfsdrs_Link = Nothing
    Dim _controlHost As IDialogControlHost = Nothing
    Dim _docService As DocumentService = Nothing
    Dim _tfs As TeamFoundationServer = Nothing
    Dim _sender As String = ""
    Dim _eventArgs As String = ""


    ''' <summary>
    ''' Outside Add mode with a non-null link, the helpers are built in a fixed order: the log goes
    ''' to the DOORS object, and _drsLink.initialize must run before displayStaticLinkData reads
    ''' fields from it. collapse runs first, so the control starts collapsed at half its designed
    ''' height.
    ''' </summary>
    Public Sub Initialize(ByVal controlHost As Microsoft.TeamFoundation.WorkItemTracking.Controls.IDialogControlHost, ByVal displayMode As Microsoft.TeamFoundation.WorkItemTracking.Controls.DisplayMode, ByVal link As Microsoft.TeamFoundation.WorkItemTracking.Client.Link) Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IDialogControl.Initialize

        ' In Add mode nothing is stored, so lnk, _log and _drsLink stay Nothing. The same holds
        ' when link is Nothing. The handlers that log or use _drsLink then do nothing.
        If displayMode = Microsoft.TeamFoundation.WorkItemTracking.Controls.DisplayMode.Add Then
            MsgBox("Please Use the DOORS Links Tab or DOORS Anchor Icon to Add New Links to This WorkItem...", MsgBoxStyle.OkOnly, "TFS DOORS")
        Else
            If Not link Is Nothing Then

                lnk = link
                wit = controlHost.WorkItem
                _controlHost = controlHost

                ' The DocumentService and the server are kept only so that doSynchronize can pass
                ' them to SynchLink.
                _docService = CType(controlHost.ServiceProvider.GetService(GetType(DocumentService)), DocumentService)
                _tfs = controlHost.TeamFoundationServer

                'Log object created... This class is intended to report errors
                _log = New tfsdrs_Log(Nothing)

                'Connect to Doors Module
                _drs = New tfsdrs_Doors(_log)

                'Create Link Object... This class hold all the relevant data pertaining to the link
                _drsLink = New tfsdrs_Link()

                'Get All the relevant config data needed
                _drsLink.initialize(wit, lnk)

                'Disable that static View data button until after synch
                tfsdrs_lcviewbtn.Enabled = False

                'Disable the real time view button until after synching with DOORS
                tfsdrs_lcviewbtn2.Enabled = False

                'Collapse the display control
                collapse()

                displayStaticLinkData()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the link that Initialize stored, unchanged. It is Nothing in Add mode or when
    ''' Initialize received no link.
    ''' </summary>
    Public Function GetUpdatedLink() As Microsoft.TeamFoundation.WorkItemTracking.Client.Link Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IDialogControl.GetUpdatedLink

        Return lnk

    End Function

    ''' <summary>
    ''' The link type name is ignored, so every link type gets the same display name.
    ''' </summary>
    Public Function GetDisplayName(ByVal linkTypeName As String) As String Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IDialogControl.GetDisplayName

        Return Utils.DRS_LINK_TYPE

    End Function

    Private Sub tfsDrs_LinkControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub
    ''' <summary>
    ''' displayRealTimeLinkData and displayStaticRealData read the DOORS object through this
    ''' property, while compareStatic2CurrentData uses _drs directly. A value set here therefore
    ''' reaches both paths.
    ''' </summary>
    Public Property DoorsClass() As tfsdrs_Doors
        Get
            Return _drs
        End Get
        Set(ByVal value As tfsdrs_Doors)
            _drs = value
        End Set
    End Property


    ''' <summary>
    ''' Hiding Panel2 and halving the height undo expand. CInt rounds half to even, so a height of
    ''' 301 gives 150.5, which becomes 150, and a later expand gives 300. The synch button is
    ''' disabled because the comparison panel is hidden.
    ''' </summary>
    Private Sub collapse()

        Dim ht As Integer = 0

        log("Collapsing...")

        'Collapse View to Smaller Size
        SplitContainer1.Panel2Collapsed = True
        ht = CInt(Me.Height / 2)
        Me.Height = ht
        MinusButton.Hide()
        MinusButton.Enabled = False
        PlusButton.BringToFront()
        PlusButton.Show()
        PlusButton.Enabled = True
        tfsdrs_SynchBtn.Enabled = False
        ' Str puts a leading space before a non-negative number, so the log line reads "col
        ' Height... 150".
        log("col Height..." + Str(ht))

        setViewButtons()
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' The synch button enabled here does not stay enabled. compareStatic2CurrentData(False)
    ''' disables it at once and enables it again only if some stored value differs from DOORS. That
    ''' call also clears and refills tfsdrs_ListView1, which is why setViewButtons runs after it.
    ''' </summary>
    Private Sub expand()

        Dim ht As Integer = 0

        log("Expanding...")

        'Expand View
        SplitContainer1.Panel2Collapsed = False
        ht = CInt(Me.Height * 2)
        Me.Height = ht
        PlusButton.Hide()
        PlusButton.Enabled = False
        MinusButton.BringToFront()
        MinusButton.Show()
        MinusButton.Enabled = True
        tfsdrs_SynchBtn.Enabled = True
        log("Exp Height..." + Str(ht))
        Me.Refresh()
        compareStatic2CurrentData(False)
        setViewButtons()

    End Sub

    Public Sub New()
        ' This call is mandatory.
        InitializeComponent()


    End Sub

    ''' <summary>
    ''' In WinForms SelectedItems is never Nothing. With an empty selection Item(0) throws instead,
    ''' and the empty Catch turns that into a Nothing result, which callers read as "no selection".
    ''' </summary>
    Private Function getSelectedItem(ByRef lv As ListView) As ListViewItem

        Dim item As ListViewItem = Nothing

        Try
            If Not lv.SelectedItems Is Nothing Then
                item = lv.SelectedItems.Item(0)
            End If

        Catch ex As Exception

        End Try

        Return item

    End Function


    ''' <summary>
    ''' Each view button tracks only its own list. The buttons are tfsdrs_lcviewbtn for the stored
    ''' link fields, tfsdrs_ViewBtn1 for the current DOORS values, and tfsdrs_lcviewbtn2 for the
    ''' real-time tab.
    ''' </summary>
    Private Sub setViewButtons()

        If Not getSelectedItem(tfsdrs_lcListView) Is Nothing Then
            tfsdrs_lcviewbtn.Enabled = True
        Else
            tfsdrs_lcviewbtn.Enabled = False
        End If

        If Not getSelectedItem(tfsdrs_ListView1) Is Nothing Then
            tfsdrs_ViewBtn1.Enabled = True
        Else
            tfsdrs_ViewBtn1.Enabled = False
        End If

        If Not getSelectedItem(tfsdrs_lcListView2) Is Nothing Then
            tfsdrs_lcviewbtn2.Enabled = True
        Else
            tfsdrs_lcviewbtn2.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' numCol is the total number of columns, the first one included. With numCol = 2 only col2 is
    ''' added as a subitem. With 4, col2, col3 and col4 are all added, even when they are empty.
    ''' </summary>
    Private Sub addItemToForm(ByRef grid As ListView, ByRef col1 As String, ByRef col2 As String, ByRef col3 As String, ByRef col4 As String, ByRef numCol As Integer)

        Dim item As New ListViewItem

        ' The item's Name is the attribute name, so compareStatic2CurrentData can find the
        ' matching stored row with Items.Item(atrName).
        item.Name = col1
        item.Text = col1

        'Column 1
        If numCol > 1 Then
            item.SubItems.Add(col2)
        End If

        'Column 2
        If numCol > 2 Then
            item.SubItems.Add(col3)
        End If

        'Column 3
        If numCol > 3 Then
            item.SubItems.Add(col4)
        End If

        grid.Items.Add(item)

    End Sub

    ''' <summary>
    ''' The value comes from the link object's getField, keyed by the attribute name. The row is
    ''' built with four columns, so the value sits in SubItems(1), where compareStatic2CurrentData
    ''' and ViewAttribute read it.
    ''' </summary>
    Public Sub AddLinkAttributeToForm(ByRef drsLnk As tfsdrs_Link, ByRef atrName As String, ByRef grid As ListView)

        Dim value As String = ""

        'This method will use the get and set property procedure names from the link object to extract the real values
        'The Get and Set coorospond directly to a DOORS attribute name...
        'ie: "URL" in the attribute name and a getter and setter 'URL' function exsist in the interface 'tfsdrs_ILink'

        value = drsLnk.getField(atrName)
        addItemToForm(grid, atrName, value, "", "", 4)

    End Sub


    ''' <summary>
    ''' Re-reads the linked object from DOORS every time the real-time tab is selected, with no
    ''' caching. It lists every attribute returned, not only the stored ones, and changes nothing in
    ''' the stored rows.
    ''' </summary>
    Private Sub displayRealTimeLinkData()

        Dim key As String = ""
        Dim atr As XmlAttributeCollection
        Dim linkURL As String = ""
        Dim childNode As XmlNode = Nothing
        Dim val As String = ""
        Dim xmlStr As String = ""
        Dim xmlDoc As XmlDocument = Nothing
        Dim lmsg As String = ""
        Dim ndx As Integer = 0

        linkURL = ""
        linkURL = getLinkURL(lnk)

        If linkURL.Length > 0 Then
            ' A non-empty lmsg means DOORS reported a problem. The XML is then never parsed.
            xmlStr = DoorsClass.getRequirementInfo(linkURL, 3, lmsg)
            If lmsg.Length = 0 Then
                xmlDoc = New XmlDocument
                xmlDoc.XmlResolver = Nothing
                xmlDoc.LoadXml(xmlStr)
                childNode = xmlDoc.DocumentElement

                tfsdrs_lcListView2.Items.Clear()

                ' Each child of the root element is expected to carry Name and Value attributes,
                ' because their values are read without a check.
                For Each chNode As XmlNode In childNode.ChildNodes
                    atr = chNode.Attributes
                    key = atr.ItemOf("Name").Value
                    val = atr.ItemOf("Value").Value
                    addItemToForm(tfsdrs_lcListView2, key, val, "", "", 2)
                Next

            Else

                ' InStr is 1-based and Substring is 0-based. For "ERROR: Object not found", InStr
                ' returns 1, so Substring(7) yields "Object not found", and the user sees "Object
                ' not found In the current DOORS Database...". A message without "ERROR:" is not
                ' shown at all.
                ndx = InStr(lmsg, "ERROR:", CompareMethod.Text)
                If ndx > 0 Then
                    lmsg = lmsg.Substring(ndx + 6) + " In the current DOORS Database..."
                    myMsgBox(lmsg)

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the current-values list the same way as compareStatic2CurrentData but ignores lmsg. It
    ''' parses whatever string DOORS returns and does no comparison.
    ''' </summary>
    Private Sub displayStaticRealData()

        Dim key As String = ""
        Dim atr As XmlAttributeCollection
        Dim linkURL As String = ""
        Dim childNode As XmlNode = Nothing
        Dim val As String = ""
        Dim xmlStr As String = ""
        Dim xmlDoc As XmlDocument = Nothing
        Dim lmsg As String = ""

        linkURL = ""
        linkURL = getLinkURL(lnk)

        If linkURL.Length > 0 Then
            xmlStr = DoorsClass.getRequirementInfo(linkURL, DoorsTypeLibrary.I_TYPE.Requirement, lmsg)
            xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(xmlStr)
            childNode = xmlDoc.DocumentElement

            tfsdrs_ListView1.Items.Clear()

            For Each chNode As XmlNode In childNode.ChildNodes
                atr = chNode.Attributes
                key = atr.ItemOf("Name").Value
                val = atr.ItemOf("Value").Value
                addItemToForm(tfsdrs_ListView1, key, val, "", "", 2)
            Next

        End If


    End Sub

    ''' <summary>
    ''' Sets a named public property by reflection. It returns True only when the property exists
    ''' and SetValue succeeds. A missing property, a value whose type does not match, or an
    ''' ambiguous name all return False instead of raising.
    ''' </summary>
    Public Function SetLinkProperty(ByVal obj As Object, ByVal propertyName As String, ByVal val As String) As Boolean

        Dim retVal As Boolean = False

        Try
            Dim lkType As Type = obj.GetType
            Dim lnkProp As Reflection.PropertyInfo = lkType.GetProperty(propertyName)

            If lnkProp Is Nothing Then
                Return retVal
            End If
            Try
                lnkProp.SetValue(obj, val, Nothing)
                retVal = True
                Return retVal
            Catch ex As Exception
                ' do nothing
            End Try

        Catch ex As Exception

        End Try

        Return retVal
    End Function
    ''' <summary>
    ''' Fills tfsdrs_ListView1 with the current DOORS values and matches each one by name against
    ''' the stored rows in tfsdrs_lcListView. With doSynch False, a differing stored row turns red
    ''' and the synch button is enabled. With doSynch True, the stored value is overwritten and the
    ''' row turns white again. Rows with equal values and attributes that have no stored row are
    ''' left alone.
    ''' </summary>
    Private Sub compareStatic2CurrentData(ByVal doSynch As Boolean)

        Dim vl1 As String = ""
        Dim atrName As String = ""
        Dim atrValue As String = ""
        Dim atr As XmlAttributeCollection
        Dim childNode As XmlNode = Nothing
        Dim val As String = ""
        Dim xmlDoc As XmlDocument = Nothing
        Dim linkURL As String = ""
        Dim lvitem As ListViewItem = Nothing
        Dim errMsg As String = ""
        Dim ndx As Integer = 0

        ' The button starts disabled so that it ends enabled only if the loop below finds at least
        ' one difference.
        tfsdrs_SynchBtn.Enabled = False 'disable the synch button...

        'This displays the link attribute values in a list view control
        linkURL = getLinkURL(lnk)
        If linkURL.Length > 0 Then
            val = _drs.getRequirementInfo(linkURL, DoorsTypeLibrary.I_TYPE.Requirement, errMsg)

            If errMsg.Length = 0 Then

                xmlDoc = New XmlDocument
                xmlDoc.XmlResolver = Nothing
                xmlDoc.LoadXml(val)
                childNode = xmlDoc.DocumentElement

                tfsdrs_ListView1.Items.Clear()

                For Each chNode As XmlNode In childNode.ChildNodes
                    atr = chNode.Attributes
                    atrName = atr.ItemOf("Name").Value
                    atrValue = atr.ItemOf("Value").Value
                    addItemToForm(tfsdrs_ListView1, atrName, atrValue, "", "", 2)

                    'Synchronize Dialog
                    lvitem = tfsdrs_lcListView.Items.Item(atrName)

                    ' This attribute is written only by the synchronization itself. It is never
                    ' colored or overwritten here, so it cannot mark the link as out of date.
                    If atrName.Equals("Last Synchronized On") Then

                        'We dont want to change this with the display real time data
                        'this is synchronized only...

                    Else

                        If Not lvitem Is Nothing Then
                            ' SubItems(1) is the value column that addItemToForm filled from col2.
                            vl1 = lvitem.SubItems.Item(1).Text

                            If vl1.Equals(atrValue) = False Then
                                If doSynch Then
                                    lvitem.SubItems(1).Text = atrValue
                                    lvitem.BackColor = Color.White

                                Else

                                    'Set the item in a different color...
                                    lvitem.BackColor = Color.Red
                                    tfsdrs_SynchBtn.Enabled = True

                                End If
                            End If
                        End If
                    End If
                Next

            Else

                ndx = InStr(errMsg, "ERROR:", CompareMethod.Text)
                If ndx > 0 Then
                    errMsg = errMsg.Substring(ndx + 6) + " In the current DOORS Database..."
                    myMsgBox(errMsg)

                End If

            End If

        End If

        'Should we do the synch
        If doSynch = True And errMsg.Length = 0 Then

            Dim msg As String = ""
            msg = ""

            'A DOORS error was shown above instead
            msg = "Synchronize Completed Successfully..." + vbNewLine
            tfsdrs_SynchBtn.Enabled = False
            MsgBox(msg, MsgBoxStyle.OkOnly)

        End If

    End Sub

    ''' <summary>
    ''' The DOORS object and a report bound to this control are handed to the link helper before
    ''' SynchLink runs. Only when SynchLink returns True are the current DOORS values fetched again
    ''' and written into the stored rows. Otherwise the message that SynchLink filled in is shown.
    ''' </summary>
    Private Sub doSynchronize()

        Dim ok As Boolean = False
        Dim msg As String = ""
        Dim rpt As tfsdrs_Report = Nothing
        ' errCode is filled by SynchLink but not examined here. Success is decided by the returned
        ' Boolean alone.
        Dim errCode As Integer = -1

        ok = False
        msg = ""
        errCode = -1

        'The reportclass handles displaying errors to the users...
        rpt = New tfsdrs_Report(Me, _log)

        _drsLink.DoorsClass = _drs
        _drsLink.Report = rpt

        rpt.append("    Processing Link........... ")

        ok = _drsLink.SynchLink(_docService, _tfs, msg, errCode)

        'Synch the current data...
        If ok Then
            compareStatic2CurrentData(True)
        Else
            myMsgBox(msg)
        End If

    End Sub

    ''' <summary>
    ''' URL is always the first row. It is followed by one row for each name in _drs.staticList, in
    ''' list order, each read from the link object under that name.
    ''' </summary>
    Private Sub displayStaticLinkData()

        Dim lnkAtr As String = ""

        'URL
        AddLinkAttributeToForm(_drsLink, "URL", tfsdrs_lcListView)

        ' Add new attributes from DOORS
        ' When _drs is Nothing, only the URL row is shown.
        If Not _drs Is Nothing Then
            For Each lnkAtr In _drs.staticList
                AddLinkAttributeToForm(_drsLink, lnkAtr, tfsdrs_lcListView)
            Next

        End If
    End Sub

    ''' <summary>
    ''' The assignment to view is an implicit narrowing conversion. Callers must pass a
    ''' tfsdrsViewer, and ViewAttribute always does. The viewer opens modeless, so several can be
    ''' open at once.
    ''' </summary>
    Private Sub displayFull(ByVal atrName As String, ByVal value As String, ByRef win As Form)

        'The view window is passed as a Form and must be re cast for use...

        Dim view As tfsdrsViewer = Nothing

        view = win

        view.tfsdrs_atrName.Text = atrName
        view.tfsdrs_atrValue.Text = value
        view.Show()

    End Sub

    ''' <summary>
    ''' Shows the selected row's name and its first subitem in a new viewer window. Nothing happens
    ''' when the list has no selection.
    ''' </summary>
    Private Sub ViewAttribute(ByRef sender As ListView)

        Dim atrName As String = ""
        Dim atrVal As String = ""
        Dim lvItem As ListViewItem = Nothing

        atrName = ""
        atrVal = ""
        lvItem = getSelectedItem(sender)

        If Not lvItem Is Nothing Then

            Dim win As New tfsdrsViewer
            atrName = lvItem.Text
            atrVal = lvItem.SubItems.Item(1).Text
            displayFull(atrName, atrVal, win)
        End If

    End Sub

    Private Sub tfsdrs_lcviewbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_lcviewbtn.Click
        ViewAttribute(tfsdrs_lcListView)
    End Sub

    ''' <summary>
    ''' Calls made before Initialize, or in Add mode where no log is created, are dropped quietly,
    ''' so collapse and expand can log at any time.
    ''' </summary>
    Private Sub log(ByRef msg As String)
        If Not _log Is Nothing Then
            _log.log(msg)
        End If
    End Sub

    ''' <summary>
    ''' Synchronizing needs the link helper that Initialize creates only for an existing link.
    ''' </summary>
    Private Sub tfsdrs_SynchBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_SynchBtn.Click

        If Not _drsLink Is Nothing Then
            doSynchronize()
        End If

    End Sub

    Private Sub PlusButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlusButton.Click

        expand()

    End Sub

    Private Sub navigateButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigateButtonPicture.MouseHover
        ToolTip1.Show("Navigate To DOORS", DirectCast(sender, IWin32Window))
    End Sub

    Private Sub NavigateButtonPicture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigateButtonPicture.Click

        If Not _drsLink Is Nothing Then
            _drsLink.NavigateToTarget()
        End If

    End Sub

    Private Sub MinusButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinusButton.Click

        collapse()

    End Sub

    Private Sub tfsdrs_lcListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tfsdrs_ListView1.MouseClick

        setViewButtons()

    End Sub

    Private Sub tfsdrs_lcListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_ListView1.SelectedIndexChanged

        setViewButtons()

    End Sub

    Private Sub tfsdrs_lcListView2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tfsdrs_lcListView2.MouseClick

        setViewButtons()

    End Sub

    Private Sub tfsdrs_lcListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_lcListView2.SelectedIndexChanged

        setViewButtons()

    End Sub

    ''' <summary>
    ''' Only TabPage2 triggers a DOORS query. Switching back to the first tab keeps the lists it
    ''' already shows.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        If TabControl1.SelectedTab Is TabPage2 Then
            displayRealTimeLinkData()
        End If

    End Sub

    Private Sub TabPage1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.GotFocus

        tfsdrs_tabInfoBox1.Text = "Displays the current attribute value of the DOORS object that is linked..."

    End Sub

    Private Sub TabPage2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage2.GotFocus

        tfsdrs_tabInfoBox2.Text = "Displays the attributes configured in the DOORS Configuration Module and the current value of the DOORS object that is linked..."

    End Sub

    Private Sub tfsdrs_lcListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_lcListView.SelectedIndexChanged

        setViewButtons()

    End Sub

    Private Sub tfsdrs_ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_ListView1.SelectedIndexChanged

        setViewButtons()

    End Sub

    Private Sub tfsdrs_ViewBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_ViewBtn1.Click

        ViewAttribute(tfsdrs_ListView1)

    End Sub

    Private Sub tfsdrs_lcviewbtn2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_lcviewbtn2.Click

        ViewAttribute(tfsdrs_lcListView2)

    End Sub

    Private Sub NavigateButtonPicture_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigateButtonPicture.MouseLeave
        ToolTip1.Hide(DirectCast(sender, IWin32Window))
    End Sub

    Private Sub PlusButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlusButton.MouseHover
        ToolTip1.Show("Expand to View Current DOORS Values and or Synchronize Link...", DirectCast(sender, IWin32Window))
    End Sub

    Private Sub PlusButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlusButton.MouseLeave
        ToolTip1.Hide(DirectCast(sender, IWin32Window))
    End Sub
End Class
