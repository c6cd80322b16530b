' Shared helpers for a TFS and DOORS work item tab: status code constants and link type names,
' case-insensitive URL scheme checks, text formatting that centers up to five lines for a titled
' message box, escaping and pipe-delimited list conversion, a blocking wait, reflection-based
' property lookup with a fallback, and URL extraction from work item links. The helpers are
' independent of each other. The only internal calls are from the two five-line routines, which
' use max and center, and from the multi-line myMsgBox, which passes its finished text to the
' single-string overload.
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Module Utils
    ''' <summary>
    ''' True and False convert to Integer as -1 and 0, so TFS_OK is -1 and TFS_WARNING is 0,
    ''' distinct from the positive codes below.
    ''' </summary>
    Public Const TFS_OK As Integer = True
    Public Const TFS_WARNING As Integer = False
    Public Const TFS_SKIP As Integer = 1
    Public Const TFS_ERROR As Integer = 2
    Public Const TFS_CONTINUE As Integer = 3
    Public Const TFS_CANCEL As Integer = 4
    Public Const DRS_LINK_TYPE As String = "DoorsLinkType"
    Public Const DRS_PROXY_TYPE As String = "DoorsProxy"

    Public Function isDoorsUrl(ByRef url As String) As Boolean
        Dim ret As Boolean = False
        If StrComp(Left(url, 5), "doors", vbTextCompare) = 0 Then
            ret = True
        End If
        Return ret
    End Function

    Public Function isTfsUrl(ByRef url As String) As Boolean
        Dim ret As Boolean = False
        ' Same five-character, case-insensitive prefix rule as isDoorsUrl, applied to the vstfs
        ' scheme.
        If StrComp(Left(url, 5), "vstfs", vbTextCompare) = 0 Then
            ret = True
        End If
        Return ret
    End Function


    Public Sub myMsgBox(ByRef msg As String)
        MsgBox(msg, MsgBoxStyle.OkOnly, "TFS DOORS")
        Return
    End Sub


    Public Function max(ByVal a As Integer, ByVal b As Integer) As Integer
        If (a > b) Then
            Return (a)
        Else
            Return (b)
        End If

    End Function

    Public Function center(ByRef s As String, ByVal maxSize As Integer) As String
        Dim d As Integer

        d = maxSize - s.Length
        If (d > 0) Then
            ' Only left padding is added, half the slack rounded down: "abc" in width 9 gives d =
            ' 6, then 3, so PadLeft(6) yields three spaces and "abc"; nothing is appended on the
            ' right.
            d = d \ 2 ' center
            Return s.PadLeft(d + s.Length)
        Else
            Return s
        End If
    End Function

    ''' <summary>
    ''' The arguments must be non-Nothing; lines left out or passed as "" are dropped.
    ''' Width is the longest message.
    ''' </summary>
    Public Function centerMsg(ByRef msg1 As String, ByRef msg2 As String, Optional ByRef msg3 As String = "", Optional ByRef msg4 As String = "", Optional ByRef msg5 As String = "") As String
        Dim mlen As Integer
        Dim newString As String = ""
        mlen = msg1.Length
        mlen = max(msg2.Length, mlen)
        mlen = max(msg3.Length, mlen)
        mlen = max(msg4.Length, mlen)
        mlen = max(msg5.Length, mlen)

        ' Empty lines are skipped, but the first non-empty line after an empty msg1 is still
        ' preceded by a CrLf, so the result then starts with a line break.
        If (msg1.Length > 0) Then
            newString = center(msg1, mlen)
        End If

        If (msg2.Length > 0) Then
            newString = newString + ControlChars.CrLf + center(msg2, mlen)
        End If

        If (msg3.Length > 0) Then
            newString = newString + ControlChars.CrLf + center(msg3, mlen)
        End If

        If (msg4.Length > 0) Then
            newString = newString + ControlChars.CrLf + center(msg4, mlen)
        End If

        If (msg5.Length > 0) Then
            newString = newString + ControlChars.CrLf + center(msg5, mlen)
        End If

        Return newString
    End Function

    ''' <summary>
    ''' Builds the same centered block as centerMsg, then shows it through the single-string
    ''' overload.
    ''' </summary>
    Public Sub myMsgBox(ByRef msg1 As String, ByRef msg2 As String, Optional ByRef msg3 As String = "", Optional ByRef msg4 As String = "", Optional ByRef msg5 As String = "")
        Dim mlen As Integer
        Dim newString As String = ""
        mlen = msg1.Length
        mlen = max(msg2.Length, mlen)
        mlen = max(msg3.Length, mlen)
        mlen = max(msg4.Length, mlen)
        mlen = max(msg5.Length, mlen)

        If (msg1.Length > 0) Then
            newString = center(msg1, mlen)
        End If

        If (msg2.Length > 0) Then
            newString = newString + ControlChars.CrLf + center(msg2, mlen)
        End If

        If (msg3.Length > 0) Then
            newString = newString + ControlChars.CrLf + center(msg3, mlen)
        End If

        If (msg4.Length > 0) Then
            newString = newString + ControlChars.CrLf + center(msg4, mlen)
        End If

        If (msg5.Length > 0) Then
            newString = newString + ControlChars.CrLf + center(msg5, mlen)
        End If

        myMsgBox(newString)
        Return
    End Sub

    Public Function escapeChars(ByVal s As String) As String
        Dim ret As String
        ret = s

        ' Backslashes are doubled before quotes are escaped; the reverse order would also double
        ' the backslash just inserted before each quote, giving \\\" instead of \".
        ret = Replace(ret, "\", "\\")
        ret = Replace(ret, """", "\""")
        ' CRLF pairs become a bare LF; lone CR characters are left as they are.
        ret = Replace(ret, vbCrLf, vbLf)
        Return ret
    End Function
    Public Function collection2String(ByVal col As Collection, ByVal delimiter As Char) As String
        Dim ret As String = ""
        Dim item As String
        For Each item In col
            ' A delimiter is added only once ret is non-empty, so leading empty items vanish:
            ' items "" and "b" give "b", not "|b".
            If Len(ret) > 0 Then
                ret = ret + delimiter
            End If
            ret = ret + item
        Next
        Return ret
    End Function

    Public Sub stringList2Collection(ByVal s As String, ByVal c As Collection)
        Dim ss() As String
        Dim i As Integer
        ' Splitting an empty string yields one empty element, so the collection gains a single ""
        ' item; entries already in c are kept and new ones are appended after them.
        ss = Split(s, "|")
        i = 0
        Dim siz As Integer = ss.Length
        If siz > 0 Then
            While (i < siz)
                c.Add(ss(i))
                i = i + 1
            End While
        End If

    End Sub

    '
    '  Just hang right here until secs have ellapsed
    '
    '
    Public Sub qWait(ByVal seconds As Integer)
        Dim secs As Integer
        Dim curSec As Integer
        Dim lastSec As Integer
        secs = seconds
        lastSec = 0
        ' Busy-waits, counting each change of the clock's seconds field; since lastSec starts at
        ' 0, the first pass counts at once unless the current second is 0, and a seconds value of
        ' 0 or less still runs one pass.
        Do
            curSec = Second(Now)
            If (curSec <> lastSec) Then
                lastSec = curSec
                secs = secs - 1
            End If
        Loop While (secs > 0)
        Return
    End Sub

    Public Function doorsIsUp() As Boolean
        Dim rtn As Boolean = False
        Dim iVal As Integer
        iVal = 0
        If (iVal <> 0) Then
            rtn = True
        End If
        Return (rtn)
    End Function

    Public Function GetProperty(ByVal obj As Object, ByVal propertyName As String, ByVal defaultValue As Object) As Object
        Try
            ' A missing property returns the default, and any exception, including one from a
            ' Nothing obj or from an indexed property read without arguments, is swallowed and
            ' also yields the default.
            Dim prop As Reflection.PropertyInfo = obj.GetType().GetProperty(propertyName)
            If Not (prop Is Nothing) Then
                Return prop.GetValue(obj, Nothing)
            End If
        Catch
        End Try

        Return defaultValue
    End Function
    Public Function getLinkURL(ByVal lnk As Object) As String
        Dim firstValue As String = ""

        ' Any other link kind, such as a related work item link, returns an empty string.
        If TypeOf lnk Is Hyperlink Then
            firstValue = CType(lnk, Hyperlink).Location
        ElseIf TypeOf lnk Is ExternalLink Then
            firstValue = CType(lnk, ExternalLink).LinkedArtifactUri
        End If

        Return (firstValue)

    End Function

    Public Function getDateAndTime() As String
        ' Formatted with the current culture's date and time pattern.
        Return (Now().ToString())

    End Function
End Module
