Imports TFS_DOORS_WitTabControl

''' <summary>The shared rules the jobs rest on (TFS_DOORS_WitTabControl).</summary>
Public Class UtilsTests
    <Fact>
    Public Sub CenterMsg_TakesTwoToFiveLinesAndDropsEmptyOnes()
        ' "ab" gets (6 - 2) / 2 = 2 leading spaces to sit centered above "abcdef". The lines are
        ' joined with CRLF.
        Assert.Equal("  ab" & vbCrLf & "abcdef", Utils.centerMsg("ab", "abcdef"))
        ' The empty middle argument leaves no blank line.
        Assert.Equal("a" & vbCrLf & "b", Utils.centerMsg("a", "", "b"))
    End Sub

    <Fact>
    Public Sub EscapeChars_MakesADxlStringLiteral()
        ' Backslash and double quote are escaped, and CRLF becomes a bare LF.
        Assert.Equal("a\\b\""c" & vbLf & "d", Utils.escapeChars("a\b""c" & vbCrLf & "d"))
    End Sub

    <Fact>
    Public Sub DoorsErrors_GoToErrMsg()
        Dim h As New Host
        Dim drs As New tfsdrs_Doors(Nothing)
        Dim errMsg As String = ""
        ' An unknown URL returns an empty string and sets an "ERROR: " message.
        Assert.Equal("", drs.getRequirementInfo("doors://localhost/none", DoorsTypeLibrary.I_TYPE.Requirement, errMsg))
        Assert.StartsWith("ERROR: ", errMsg)
        errMsg = "kept"
        ' The Replace lets either attribute form match. Success leaves errMsg as it was.
        Assert.Contains("Object Id=""BR-1""", drs.getRequirementInfo(h.Url(1), DoorsTypeLibrary.I_TYPE.Requirement, errMsg).Replace("Name=""Object Id"" Value", "Object Id"))
        Assert.Equal("kept", errMsg)
        ' staticList holds the five attribute names in this order.
        Assert.Equal({"Object Id", "Module", "Object Heading", "Object Text", "Priority"}, drs.staticList.Cast(Of String).ToArray)
    End Sub
End Class
