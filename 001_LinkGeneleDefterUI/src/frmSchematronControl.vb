' Lets the user pick or drop an XML file, runs a schema check and a schematron check on it, and
' may then validate its electronic signature. The open-file dialog's last folder and filter index
' are read from the executable's config when the form loads. They are updated whenever the dialog
' is confirmed and written back at the start of every check. Non-empty output from either check is
' shown in a result dialog. Signature validation runs only when both outputs are empty and the
' checkValidateSignature setting allows it.
Imports Link.Common.Utils

Imports Link.Genel.eDefter.Utils.Generics
Imports Link.Common.Controls
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports System.IO
Imports Link.Genel.eDefter.Utils
Imports System.Xml
Imports System.Configuration
Imports Ionic.Zip
Imports Link.Common.Data
Imports Infragistics.Documents.Excel
Imports Link.Common.Metabase
Imports Link.Common.Data.SQL
Imports Link.Genel.Schematron

Imports System.Drawing

Public Class frmSchematronControl

    ''' <summary>
    ''' Starting folder for the open-file dialog. It falls back to the application directory when
    ''' FileInitialDirectory is absent and is replaced by the folder of each file chosen in the
    ''' dialog.
    ''' </summary>
    Private _fileInitialDirectory As String
    ''' <summary>
    ''' Filter index for the open-file dialog. It is 0 when FileFilterIndex is absent and is saved
    ''' back before every check.
    ''' </summary>
    Private _fileFilterIndex As Integer
    Private _namespaceMngr As XmlNamespaceManager

    ''' <summary>
    ''' A missing checkValidateSignature key and a value CBool cannot convert both yield True, so
    ''' signature validation is skipped only when the setting converts to False.
    ''' </summary>
    Private ReadOnly Property CheckValidateSignature() As Boolean
        Get
            Dim configCheckValidateSignature As KeyValueConfigurationElement = Config.AppSettings.Settings("checkValidateSignature")
            If configCheckValidateSignature IsNot Nothing Then
                Try
                    Return CBool(configCheckValidateSignature.Value)
                Catch
                    Return True
                End Try
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' After the check runs, DialogResult becomes OK even if errors were reported, because
    ''' DefterSchematronKontrolu shows its own results and failures.
    ''' </summary>
    Private Sub toolOk_Click(sender As System.Object, e As System.EventArgs) Handles toolOk.Click

        If String.IsNullOrWhiteSpace(txtSchematron.Text) Then
            LinkMessageBox.Show("Lütfen şematron kontrolüne girecek defter veya berat dosyasını seçiniz!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        DefterSchematronKontrolu()

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub toolCancel_Click(sender As System.Object, e As System.EventArgs) Handles toolCancel.Click
        Me.Close()
    End Sub

    Private Sub frmSchematronControl_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Call LoadFileOpenDlgSettings()
    End Sub

    ''' <summary>
    ''' Opens the configuration of the running executable by its path. CInt throws if
    ''' FileFilterIndex holds a non-numeric value.
    ''' </summary>
    Private Sub LoadFileOpenDlgSettings()
        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & _
                                                                                My.Application.Info.AssemblyName & ".exe")

        Dim configInitialDirectory As KeyValueConfigurationElement = config.AppSettings.Settings("FileInitialDirectory")
        If configInitialDirectory IsNot Nothing Then
            _fileInitialDirectory = configInitialDirectory.Value.ToString()
        Else
            _fileInitialDirectory = My.Application.Info.DirectoryPath
        End If

        Dim configFilterIndex As KeyValueConfigurationElement = config.AppSettings.Settings("FileFilterIndex")
        If configFilterIndex IsNot Nothing Then
            _fileFilterIndex = CInt(configFilterIndex.Value)
        Else
            _fileFilterIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Adds each key when absent or overwrites it, then saves. Because this runs inside
    ''' DefterSchematronKontrolu's Try, a save failure is reported there and neither check runs.
    ''' </summary>
    Private Sub SaveFileOpenDlgSettings()
        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath & "\" & _
                                                                                My.Application.Info.AssemblyName & ".exe")

        Dim configInitialDirectory As KeyValueConfigurationElement = config.AppSettings.Settings("FileInitialDirectory")
        If configInitialDirectory Is Nothing Then
            config.AppSettings.Settings.Add("FileInitialDirectory", _fileInitialDirectory)
        Else
            config.AppSettings.Settings("FileInitialDirectory").Value = _fileInitialDirectory
        End If


        Dim configFilterIndex As KeyValueConfigurationElement = config.AppSettings.Settings("FileFilterIndex")
        If configFilterIndex Is Nothing Then
            config.AppSettings.Settings.Add("FileFilterIndex", CStr(_fileFilterIndex))
        Else
            config.AppSettings.Settings("FileFilterIndex").Value = CStr(_fileFilterIndex)
        End If

        config.Save()
    End Sub

#Region "Part Schematron Control"
    Private Sub txtSchematron_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSchematron.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Only the first file is used when several are dropped.
            txtSchematron.Text = CType(e.Data.GetData(DataFormats.FileDrop), String())(0)
        End If
    End Sub

    Private Sub txtSchematron_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSchematron.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Setting Effect only for file drops means other drag data is refused before DragDrop
            ' is raised.
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub txtSchematron_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtSchematron.EditorButtonClick

        Dim oDlg As New OpenFileDialog
        oDlg.InitialDirectory = _fileInitialDirectory
        oDlg.Filter = "xml Dosyalar (*.xml)|*.xml|Tüm dosyalar (*.*)|*.*"
        oDlg.FilterIndex = _fileFilterIndex
        ' RestoreDirectory resets the process's current directory after the dialog closes. The
        ' chosen folder is kept separately in _fileInitialDirectory.
        oDlg.RestoreDirectory = True
        oDlg.Title = Me.grpDefterSchematron.Text

        If oDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtSchematron.Text = oDlg.FileName
            ' These values are remembered only on OK and are persisted when the next check calls
            ' SaveFileOpenDlgSettings.
            _fileInitialDirectory = Path.GetDirectoryName(oDlg.FileName)
            _fileFilterIndex = oDlg.FilterIndex
        End If
    End Sub

    Private Sub DefterSchematronKontrolu()
        Try
            Call SaveFileOpenDlgSettings()
            Dim xsdResult As String
            Dim schematronResult As String
            ' Both checks always run on the same path. Any text returned by either one is treated
            ' as a failure below.
            xsdResult = Control.SchemaControl(txtSchematron.Text)
            schematronResult = Control.SchematronControl(txtSchematron.Text)

            If xsdResult.Length > 0 OrElse schematronResult.Length > 0 Then
                ' The result dialog receives both outputs, even when one is empty, and is disposed
                ' after it closes.
                Dim dlgSchematronResult As New frmSchematronResult
                dlgSchematronResult.SchemeResult = xsdResult
                dlgSchematronResult.SchematronResult = schematronResult
                dlgSchematronResult.ShowDialog()
                dlgSchematronResult.Dispose()
            Else
                If CheckValidateSignature Then
                    ' xsd şematron kontrolü geçerli olursa şimdi imza kontrolü yaptıralım!
                    Try
                        ' Only an exception signals a failed validation. The handler reports it
                        ' and exits, so the combined success message below is not shown.
                        JournalObject.XadesSigner.validateSignature(txtSchematron.Text)
                    Catch ex As Exception
                        LinkMessageBox.Show("Başarılı Şema - Şematron kontrolü sonrası elektronik imza doğrulaması yapılamadı!" & vbNewLine & _
                                        "Hata Detayı:" & vbTab & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End Try
                    LinkMessageBox.Show("Şema - Şematron ve elektronik imza doğrulaması başarıyla tamamlandı!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    LinkMessageBox.Show("Şema - Şematron kontrolü başarıyla tamamlandı!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            ' Catches failures from saving the settings or from either check. The form stays open
            ' because toolOk_Click still sets DialogResult afterwards only in the normal flow.
            LinkMessageBox.Show("Şema - Şematron kontrolü aşamasında hata oluştu! Hata Detayı:" & vbNewLine & ex.Message, _
                                "Şema - Şematron Hatası", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region


End Class
