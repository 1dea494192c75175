''' <summary>
''' Main window that exposes some of its controls' values to other code and saves Settings when it
''' closes. It also opens the help and settings dialogs, and routes any exception to
''' DebugUtil.CatchException.
''' </summary>
Public Class FormMain
    Protected Friend Sub ReadUserInfo()
    End Sub

    Protected Friend Sub WriteUserInfo()
    End Sub

    Public WriteOnly Property LabelNinsyouImageText As String
        Set(ByVal value As String)
            LabelNinsyouImage.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Reading Handle creates the control's window handle if it does not exist yet.
    ''' </summary>
    Public ReadOnly Property WebBrowser1Handle As IntPtr
        Get
            Return WebBrowser1.Handle
        End Get
    End Property

    Public ReadOnly Property PanelMenuHandle As IntPtr
        Get
            Return PanelMenu.Handle
        End Get
    End Property

    Public ReadOnly Property PanelMenuBackColor As Color
        Get
            Return PanelMenu.BackColor
        End Get
    End Property

    Private Sub FormMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' An exception here is logged rather than rethrown, so it does not stop the form from
            ' closing.
            Settings.Save()
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Try
            ' A new help form is created on each click and disposed when its modal dialog closes.
            Using f As New FormHelp
                f.ShowDialog()
            End Using
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub

    Private Sub ButtonSettings_Click(sender As Object, e As EventArgs) Handles ButtonSettings.Click
        Try


            ' This is the shared settings form given to MainClassD.Initialize, and it is skipped
            ' when none was given. It is not disposed here, so it can be shown again.
            If MainClassD._FormSetting IsNot Nothing Then
                MainClassD._FormSetting.ShowDialog()
            End If


        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub
End Class
