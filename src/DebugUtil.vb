' Writes text lines to files beside the executable and shows message boxes. LogWriter and
' LogWriterAddDateTime write only when IsWriteLog2 is set in Settings, and DebugWriter writes
' unconditionally. CatchException logs exception details in debug mode and can also show the
' message. All file output goes through WriteErrorLog, which moves a file aside once it passes 1
' MiB. ShowSystemError reports a startup failure and then ends the application.
Imports System.IO
Public Class DebugUtil
    Public Shared Sub DebugWriter(ByVal str As String)
        WriteErrorLog("debug_zzz", str, False)
    End Sub

    ''' <summary>
    ''' Adds a timestamp to the second, then hands off to LogWriter, so nothing is written unless
    ''' IsWriteLog2 is set.
    ''' </summary>
    Public Shared Sub LogWriterAddDateTime(ByVal str As String, Optional ByVal fileIndex As String = "")
        LogWriter(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & " " & str, fileIndex)
    End Sub

    ''' <summary>
    ''' fileIndex picks the file: an empty value writes log.txt, and "2" writes log2.txt.
    ''' </summary>
    Public Shared Sub LogWriter(ByVal str As String, Optional ByVal fileIndex As String = "")
        If Settings.IsWriteLog2 Then
            WriteErrorLog("log" & fileIndex, str, False)
        End If
    End Sub

    Public Shared Sub CatchException(ByVal ex As Exception, Optional ByVal IsShow As Boolean = False)
        ' Only the exact ObjectDisposedException type is ignored, because comparing types this way
        ' does not match derived types.
        If Not ex.GetType.Equals(GetType(ObjectDisposedException)) Then
            If Settings.DebugMode Then
                ' Passes True so that a failure while writing this log cannot call back into
                ' CatchException and recurse.
                WriteErrorLog("debug", DateTime.Now.ToString & vbCrLf & ex.ToString(), True)
            End If

            If IsShow OrElse Settings.ShowErrorMessage Then
                ShowMessageError(ex.Message)
            End If
        End If
    End Sub

    Private Shared Sub WriteErrorLog(ByVal labelName As String, ByVal str As String, ByVal isCatchException As Boolean)
        Dim FILE_NAME As String = Application.StartupPath & "\" & labelName & ".txt"

        Dim sr As StreamWriter = Nothing
        Try
            Dim fi As New FileInfo(FILE_NAME)
            ' A file above 1,048,576 bytes is renamed with a yyyyMMddHHmmss suffix, so the append
            ' below starts a fresh file under the original name.
            If fi.Exists AndAlso fi.Length > 1024 * 1024 Then
                fi.MoveTo(Application.StartupPath & "\" & labelName & "_" & DateTime.Now.ToString("yyyyMMddHHmmss") & ".txt")
            End If

            sr = System.IO.File.AppendText(FILE_NAME)
            sr.WriteLine(str)
            sr.Flush()
        Catch ex As Exception
            ' Ordinary log writes report their own failure through CatchException. Writes coming
            ' from CatchException only show a message box, and only while the main form exists, is
            ' not disposed, and ShowErrorMessage is on.
            If Not isCatchException Then
                CatchException(ex)
            Else
                If Not MainClassD._FormMain Is Nothing AndAlso Not MainClassD._FormMain.IsDisposed AndAlso Settings.ShowErrorMessage Then
                    ShowMessageError(ex.Message)
                End If
            End If
        Finally
            If Not sr Is Nothing Then
                sr.Close()
                sr.Dispose()
                sr = Nothing
            End If
        End Try
    End Sub


    Public Shared Sub ShowMessageInformation(ByVal str As String)
        ShowMessage(str, "確認", MessageBoxIcon.Information)
    End Sub

    Public Shared Sub ShowMessageWarning(ByVal str As String)
        ShowMessage(str, "警告", MessageBoxIcon.Warning)
    End Sub

    Public Shared Function ShowMessageWarningYesNo(ByVal str As String) As DialogResult
        Return ShowMessageYesNo(str, "警告", MessageBoxIcon.Warning)
    End Function

    Public Shared Sub ShowMessageError(ByVal str As String)
        ShowMessage(str, "エラー", MessageBoxIcon.Error)
    End Sub

    Public Shared Sub ShowSystemError(Optional str As String = "")
        Dim message As String = "起動処理でエラーが発生しました。アプリケーションを終了します。"
        If Not String.IsNullOrWhiteSpace(str) Then
            message &= vbCrLf & str
        End If
        ShowMessageError(message)
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Shared Sub ShowMessage(ByVal str As String, ByVal caption As String, ByVal icon As MessageBoxIcon)
        MessageBox.Show(str, caption, MessageBoxButtons.OK, icon)
    End Sub

    Private Shared Function ShowMessageYesNo(ByVal str As String, ByVal caption As String, ByVal icon As MessageBoxIcon) As DialogResult
        Return MessageBox.Show(str, caption, MessageBoxButtons.YesNo, icon)
    End Function

End Class
