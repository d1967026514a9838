' Stand-in for the maker's framework part Link.Common.Res: its Turkish texts by key.
Imports System.Globalization
Imports System.Threading

Namespace Link.Common.Res
    Public Class UI
        Private Shared ReadOnly Texts As New Dictionary(Of String, String) From {
            {"Link_Common_Admin_frmNewUser.msgInvalidEmailAddress", "Geçersiz e-posta adresi!"},
            {"Link_Common_Admin_frmServerSec.Caption", "Sunucu Seçimi"},
            {"Link_Common_Admin_frmServerSec_SetConfigFile.Exception", " ayar dosyası güncellenemedi!"},
            {"Link_Common_UI_Filter_frmFilterDialog_lblCompList.Text", "Şirket"}}

        Public Shared Function GetString(ByVal key As String) As String
            Dim text As String = Nothing
            If Texts.TryGetValue(key, text) Then Return text
            Return key
        End Function

        ' The framework's texts are Turkish: the user interface culture is set to match.
        Public Shared Sub SetControlsLang()
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("tr-TR")
        End Sub
    End Class
End Namespace
