' Stand-in for the DOORS automation server ("DOORS.Application") and its type library, which
' cannot be had here. runStr runs one statement that calls a function of the integration's DXL
' library; the answer is left in Result. The DOORS data it works on is DoorsState.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace DoorsTypeLibrary

    Public Enum I_TYPE
        Requirement = 2
    End Enum

End Namespace

Namespace DoorsStandIn

    <ProgId("DOORS.Application")>
    Public Class DoorsApplication
        Public Property Result As String = ""

        ''' <summary>
        ''' Team Explorer aside, the real DOORS runStr interprets any DXL; this stub accepts only
        ''' one call of the form name(args) to the functions handled in Execute, and any other text
        ''' or failure only leaves an "ERROR: " message in Result.
        ''' </summary>
        Public Sub runStr(ByVal dxl As String)
            Try
                Result = Execute(dxl)
            Catch ex As Exception
                Result = "ERROR: " & ex.Message
            End Try
        End Sub

        ''' <summary>Parses name(arg, ...) with "string" (\\ and \" escaped) and whole number arguments.</summary>
        Private Shared Function Parse(ByVal dxl As String, ByRef name As String) As List(Of Object)
            Dim args As New List(Of Object)
            Dim open As Integer = dxl.IndexOf("("c)
            If open < 0 Then Throw New FormatException("incorrect DXL statement: " & dxl)
            name = dxl.Substring(0, open).Trim
            Dim i As Integer = open + 1
            Do
                While i < dxl.Length AndAlso Char.IsWhiteSpace(dxl(i))
                    i += 1
                End While
                If i >= dxl.Length Then Throw New FormatException("incorrect DXL statement: " & dxl)
                If dxl(i) = ")"c Then Exit Do
                If dxl(i) = """"c Then
                    Dim sb As New StringBuilder
                    i += 1
                    While dxl(i) <> """"c
                        If dxl(i) = "\"c Then i += 1
                        sb.Append(dxl(i))
                        i += 1
                    End While
                    i += 1
                    args.Add(sb.ToString)
                Else
                    Dim j As Integer = i
                    While j < dxl.Length AndAlso (Char.IsDigit(dxl(j)) OrElse dxl(j) = "-"c)
                        j += 1
                    End While
                    args.Add(Integer.Parse(dxl.Substring(i, j - i)))
                    i = j
                End If
                While Char.IsWhiteSpace(dxl(i))
                    i += 1
                End While
                If dxl(i) = ","c Then i += 1
            Loop
            Return args
        End Function

        Private Shared Function Execute(ByVal dxl As String) As String
            Dim name As String = ""
            Dim a As List(Of Object) = Parse(dxl, name)
            Dim s As DoorsState = DoorsState.Current
            Select Case name
                Case "tfsdrsStaticList"
                    Return String.Join("|", s.StaticList)
                Case "tfsdrsRequirementInfo"
                    Return s.Find(CStr(a(0))).ToXml(CInt(a(1)) <> DoorsTypeLibrary.I_TYPE.Requirement).ToString
                Case "tfsdrsSelection"
                    Dim objs As New XElement("Objects")
                    For Each o As DoorsObject In s.Selection(CInt(a(0)))
                        objs.Add(o.ToXml(False))
                    Next
                    Return objs.ToString
                Case "tfsdrsResult"
                    Return If(s.PendingResult Is Nothing, "", s.PendingResult.ToXml(False).ToString)
                Case "tfsdrsCreateLink"
                    s.Find(CStr(a(0))).AddLink(CInt(a(1)), CStr(a(2)), CStr(a(3)))
                    Return "OK"
                Case "tfsdrsDeleteLink"
                    s.Find(CStr(a(0))).RemoveLink(CStr(a(1)))
                    Return "OK"
            End Select
            Throw New MissingMethodException("undeclared function " & name)
        End Function
    End Class

End Namespace
