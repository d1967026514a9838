' Decides when the label that reveals the stored password is shown and what clicking it displays,
' and tidies the archive folder paths when their boxes lose focus. Each text change in the
' password box checks that the connected user has the Master profile and that the box holds text
' or a value, and that result sets the label's visibility. Clicking the label checks the profile
' again before showing the password in a message box. A BackgroundWorker subclass whose running
' work can be aborted from another thread is also declared.
Imports Common.LNG
Imports System.ComponentModel
Imports System.Threading
Imports System.ServiceProcess
Imports Link.Genel.eDefter.Utils
Imports Link.Common.Controls
Imports Common.Utils
Imports Infragistics.Documents.Excel
Imports System.Data.SqlClient


Partial Public Class frmDefinitions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps the thread running DoWork so that Abort, called from another thread, can interrupt it;
    ''' the reference is held only while a DoWork call is in progress.
    ''' </summary>
    Public Class AbortableBackgroundWorker
        Inherits BackgroundWorker

        Private workerThread As Thread

        Protected Overloads Overrides Sub OnDoWork(ByVal e As System.ComponentModel.DoWorkEventArgs)
            ' Stored before the handlers run, so an Abort issued during the work reaches this
            ' thread.
            workerThread = Thread.CurrentThread

            Try
                MyBase.OnDoWork(e)
            Catch ex As ThreadAbortException
                ' An aborted run is reported to RunWorkerCompleted as cancelled rather than as an
                ' error.
                e.Cancel = True
                Thread.ResetAbort()    ' You must call this to prevent ThreadAbortException from automatically being thrown again
            Finally
                ' Cleared in Finally, so an Abort after the work has ended does nothing.
                workerThread = Nothing
            End Try
        End Sub

        Public Sub Abort()
            If workerThread IsNot Nothing Then
                workerThread.Abort()
                workerThread = Nothing
            End If
        End Sub
    End Class


    ''' <summary>
    ''' Returns True only when the editor exists and its Value is not Nothing, not DBNull and not an
    ''' empty string once converted.
    ''' </summary>
    Private Function PasswordEntered_ViaValue(ByVal txt As Infragistics.Win.UltraWinEditors.UltraTextEditor) As Boolean

        Dim bReturn As Boolean = False

        If IsNothing(txt) = True Then Return bReturn
        If IsNothing(txt.Value) = True Then Return bReturn
        If IsDBNull(txt.Value) = True Then Return bReturn
        If String.IsNullOrEmpty(txt.Value.ToString()) = True Then Return bReturn

        If txt.Value.ToString().Length > 0 Then
            bReturn = True
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' Same checks as PasswordEntered_ViaValue, applied to the Text property instead of Value.
    ''' </summary>
    Private Function PasswordEntered_ViaText(ByVal txt As Infragistics.Win.UltraWinEditors.UltraTextEditor) As Boolean

        Dim bReturn As Boolean = False

        If IsNothing(txt) = True Then Return bReturn
        If IsNothing(txt.Text) = True Then Return bReturn
        If IsDBNull(txt.Text) = True Then Return bReturn
        If String.IsNullOrEmpty(txt.Text.ToString()) = True Then Return bReturn

        If txt.Text.ToString().Length > 0 Then
            bReturn = True
        End If

        Return bReturn
    End Function

    Private Function MasterUserConnected() As Boolean
        Dim bMasterUserConnected As Boolean = False
        Select Case Generics.ExtensionObject.UserProfile
            Case Common.Admin.MembershipProfile.ProfileLevels.Master
                bMasterUserConnected = True
        End Select

        Return bMasterUserConnected
    End Function

    Private Sub ShowPassword_CanBePressed()
        Dim bCanBePressed As Boolean = False

        ' A non-Master user never gets the label, whatever the box contains.
        bCanBePressed = MasterUserConnected()
        If bCanBePressed = True Then
            bCanBePressed = PasswordEntered_ViaText(txtCloudPadw)

            If bCanBePressed = False Then
                ' Value is consulted only when Text is empty.
                bCanBePressed = PasswordEntered_ViaValue(txtCloudPadw)
            End If
        End If

        ShowPassword_ButtonVisibility(bCanBePressed)
    End Sub


    ''' <summary>
    ''' With a Boolean-like argument, TryParse sets bVisible to the parsed value. Passing True shows
    ''' the label and passing nothing hides it. Any other non-empty string, such as "x", flips the
    ''' current visibility.
    ''' </summary>
    Private Sub ShowPassword_ButtonVisibility(Optional ByVal oToggleSwitch As Object = Nothing)

        Dim bVisible As Boolean = False

        If (IsNothing(oToggleSwitch) = False) AndAlso (IsDBNull(oToggleSwitch) = False) AndAlso (String.IsNullOrEmpty(oToggleSwitch.ToString()) = False) AndAlso (Boolean.TryParse(oToggleSwitch.ToString(), bVisible) = False) Then bVisible = Not lblShowPassword.Visible 'Degisken boole'a convert edilemiyor isse, toggle yap
        lblShowPassword.Visible = bVisible
    End Sub

    Private Sub txtCloudPadw_ValueChanged(sender As Object, e As EventArgs) Handles txtCloudPadw.ValueChanged

    End Sub

    Private Sub txtCloudPadw_TextChanged(sender As Object, e As EventArgs) Handles txtCloudPadw.TextChanged
        ShowPassword_CanBePressed()
    End Sub

    Private Sub lblShowPassword_Click(sender As Object, e As EventArgs) Handles lblShowPassword.Click

        If MasterUserConnected() = False Then
            ' The warning says that only level-3 users may view the storage password, and the
            ' password is not shown.
            LinkMessageBox.Show(Me, "e-Defter Saklama şifresini sadece 3. seviye kullanıcılar görüntüleyebilir!", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If


        ' The two CR-LF pairs leave a blank line between the heading and the password.
        LinkMessageBox.Show(Me, "# ŞİFRE BİLGİSİ #" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & txtCloudPadw.Text, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)


    End Sub

    ''' <summary>
    ''' Verilen kutucuga yazilan adreste, sonunda Klasor ayirici karakter varsa, bunu siler
    ''' </summary>
    Private Sub EBookArchievePath_Leave(sender As Object, e As EventArgs) Handles txtEBookArchieve.Leave, txtEBookArchieveSecondaryFolder.Leave
        RemoveTrailingBackSlash(sender)
    End Sub
    ''' <summary>
    ''' Trims surrounding spaces and then removes at most one trailing backslash. For example, "
    ''' C:\Arsiv\\ " becomes "C:\Arsiv\". The trimmed text is written back even when there is no
    ''' backslash.
    ''' </summary>
    Private Sub RemoveTrailingBackSlash(ByVal sender As Infragistics.Win.UltraWinEditors.UltraTextEditor)
        Dim postTrimmedValue As String = Trim(sender.Text)
        If postTrimmedValue.Length > 0 Then
            ' Is last character a backslash?
            If postTrimmedValue.Substring(postTrimmedValue.Length - 1) = "\" Then
                postTrimmedValue = postTrimmedValue.Substring(0, postTrimmedValue.Length - 1)
            End If
        End If
        sender.Text = postTrimmedValue
    End Sub

End Class
