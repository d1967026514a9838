' Stand-in for the maker's framework part Link.Common.Admin.frmServerSec: the server choice
' dialog. OK writes the server into the exe config's three connection strings.
Imports System.Data.SqlClient
Imports CG = Link.Common.Utils.Generics.CommonGenerics

Namespace Link.Common.Admin

    Public Class frmServerSec
        Inherits Form

        ' When set, OK is taken only if the master database answers on the server.
        Public bTestConnetion As Boolean = True

        Private ReadOnly txtServer As New TextBox() With {.Location = New Point(100, 16), .Size = New Size(220, 21)}

        Public Sub New()
            Dim btnOK As New Button() With {.Text = "Tamam", .Location = New Point(164, 52), .Size = New Size(75, 25)}
            Dim btnCancel As New Button() With {.Text = "Vazgeç", .Location = New Point(245, 52), .Size = New Size(75, 25), .DialogResult = DialogResult.Cancel}
            Controls.AddRange(New Control() {New Label() With {.Text = "Sunucu", .Location = New Point(12, 19), .Size = New Size(80, 20)}, txtServer, btnOK, btnCancel})
            Text = Res.UI.GetString("Link_Common_Admin_frmServerSec.Caption")
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(334, 90)
            AcceptButton = btnOK
            CancelButton = btnCancel
            txtServer.Text = CG.DbServerName
            AddHandler btnOK.Click, AddressOf Accept
        End Sub

        Private Sub Accept(ByVal sender As Object, ByVal e As EventArgs)
            Dim server As String = txtServer.Text.Trim()
            If server.Length = 0 Then Return
            If bTestConnetion Then
                Dim b As New SqlConnectionStringBuilder(CG.ConnectionStrings("masterconn")) With {.DataSource = server}
                Try
                    Using conn As New SqlConnection(b.ConnectionString)
                        conn.Open()
                    End Using
                Catch ex As Exception
                    MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End Try
            End If
            For Each name As String In {"masterconn", "weakconn", "userconn"}
                CG.ChangeConnectionStringSetting(name, CG.ConnectionStringSectionType.ServerName, server, True)
            Next
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
