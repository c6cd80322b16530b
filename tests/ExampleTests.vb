Imports System.Windows.Forms
Imports TFS_DOORS_addin2

''' <summary>The start: the example's host objects, as the example starts them.</summary>
Public Class ExampleTests
    <Fact>
    Public Sub ToolsMenuCommand_OpensTheMenuWindowOnTheResults()
        Dim data As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        ' StartHosts loads the work item data and the DOORS data from the test's data folder and
        ' returns the main window whose status bar, result list and menu the test drives.
        Dim ide = Example.Program.StartHosts(IO.Path.Combine(data, "tfs.xml"), IO.Path.Combine(data, "doors.xml"))
        ide.Show()
        Assert.Equal("DOORS TFS v2 loaded....", ide.Status.Text)
        ' Selecting the second of the three listed results is why the menu window reports 3 work
        ' items in total and 1 selected.
        ide.ResultList.Items(1).Selected = True
        Dim tools = CType(ide.Menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Tools"), ToolStripMenuItem)
        tools.ShowDropDown()
        tools.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = "TFS DOORS v2").PerformClick()
        Dim menu = Application.OpenForms.OfType(Of tfsdrs_MenuForm).Single
        Assert.Equal({"Braking Work Items", "3", "1"}, {menu.tfsdrs_ActiveDocName.Text, menu.tfsdrs_TotalWorkItems.Text, menu.tfsdrs_SelectedWorkitems.Text})
        Assert.True(menu.tfsdrsTab_StartBtn.Enabled)
        ' ToList copies the open forms first, because closing a form changes Application.OpenForms
        ' while it is being enumerated.
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            f.Close()
        Next
    End Sub
End Class
