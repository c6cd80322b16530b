''' <summary>
''' Writes timestamped messages to two optional sinks: an object given at construction, called
''' late-bound through its outLog method, and the text file tfsdrslog_TFS.txt in the TEMP directory,
''' which is created if absent and then appended to. Each message starts with a line feed followed
''' by an h:mm:ss time. Failures in setup and in either sink are caught and ignored, so a broken
''' sink silently drops messages.
''' </summary>
Public Class tfsdrs_Log

#Region "Private Variables"

    Private _outLog As Object = Nothing
    Private logFilePath As String = ""
#End Region

    Public Sub New(ByRef outLog As Object)
        Try
            If outLog IsNot Nothing Then
                _outLog = outLog
            End If
            initLogFile()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub initLogFile()
        Try
            logFilePath = Environ("TEMP") & "\tfsdrslog_TFS.txt"
        Catch ex As Exception
        End Try
    End Sub

    Private Sub logInfo()

    End Sub
    Public Sub log(ByRef msg As String)

        Dim fsPrj As System.IO.FileStream = Nothing

        Dim logMsg As String
        Dim logStamp As String = ""
        logMsg = ""
        logStamp = Format(Now(), "h:mm:ss ")
        logMsg = vbLf & logStamp & msg


        Try
            If _outLog IsNot Nothing Then
                _outLog.outLog(logMsg)
            End If
        Catch

        End Try

        Try
            If logFilePath IsNot Nothing Then
                If System.IO.File.Exists(logFilePath) = False Then
                    Try
                        fsPrj = System.IO.File.OpenWrite(logFilePath)
                        fsPrj.Close()
                    Catch ex As Exception
                    End Try
                End If
                System.IO.File.AppendAllText(logFilePath, logMsg)
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
