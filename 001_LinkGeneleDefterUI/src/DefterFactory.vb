' Builds the e-Defter journal, ledger, extension and license objects from an adapter assembly
' named in the app settings. That assembly is loaded once and cached in a shared field. Each
' object is created by reflection: the code looks up the adapter class whose direct base type has
' the requested type's name. Journal and ledger objects get GetSmartCardPin as their PIN callback.
' The PIN comes from an encrypted setting or, if there is none, from a dialog.
Imports System.Reflection
Imports Link.Common.Admin
Imports Link.Common.Controls
Imports Link.Common.Utils
Imports Link.Genel.eDefter.Utils

Public Class DefterFactory

    Private Shared _defterModule As Assembly = Nothing
    Private Shared ReadOnly Property DefterModule() As Assembly
        Get
            ' The assembly is loaded on first access and reused afterwards. A missing
            ' ApplicationAdapter key throws before any load is tried.
            If _defterModule Is Nothing Then
                Dim fNode = Config.AppSettings.Settings.Item("ApplicationAdapter")
                If fNode Is Nothing Then Throw New Exception("App Config - Appsettings bölümünde e-Defter adaptör tanımı yapılmamış!")
                _defterModule = Assembly.Load(fNode.Value)
            End If
            Return _defterModule
        End Get
    End Property

    Public Shared Function CreateJournalObject() As Journal
        Dim jrn As Journal = DirectCast(GetModule(GetType(Journal)), Journal)
        ' The journal asks for its PIN through this callback. GetSmartCardPin then reads it from
        ' the config or shows the dialog.
        jrn.SmartCardPinProc = AddressOf GetSmartCardPin
        Return jrn
    End Function

    Public Shared Function CreateLedgerObject() As Ledger
        Dim ldr As Ledger = DirectCast(GetModule(GetType(Ledger)), Ledger)
        ldr.SmartCardPinProc = AddressOf GetSmartCardPin
        Return ldr
    End Function

    Public Shared Function CreateExtensionObject() As IExtension
        Dim mdl As IExtension = DirectCast(GetModule(GetType(IExtension)), IExtension)
        mdl.SetEBookApplicationType()
        Return mdl
    End Function

    Public Shared Function CreateLicenseManager() As Lisans
        Dim mdl As Lisans = Nothing
        Try
            ' Any failure while creating the license object shows the error text and ends the
            ' process with exit code 0. The caller then never receives Nothing.
            mdl = CType(GetModule(GetType(Lisans)), Lisans)
        Catch ex As Exception
            LinkMessageBox.Show("Lisans sunucusuna bağlanılamadı. Hata: " & vbNewLine & ex.ToString, GetApplicationName)
            Environment.Exit(0)
        End Try
        Return mdl
    End Function

    Public Shared Function GetVersion(Optional ByVal GetVersionByDate As Boolean = False) As String
        Dim v = DefterModule.GetName.Version
        If GetVersionByDate Then
            Dim commonFileVersion As Double
            Dim dllFileVersion As Double

            With GetType(Global.Link.Genel.eDefter.Utils.Generics).Assembly
                ' Converts the last-write time to an OLE Automation date number, so the more
                ' recent of the two assembly files can be chosen with a plain comparison.
                commonFileVersion = IO.File.GetLastWriteTime(.Location).ToOADate
            End With
            dllFileVersion = System.IO.File.GetLastWriteTime(DefterModule.Location).ToOADate
            If commonFileVersion < dllFileVersion Then commonFileVersion = dllFileVersion
            ' Rounds to six decimals and replaces a culture comma with a dot. For example, 45000,5
            ' gives "1.2.3.4.45000.5" for version 1.2.3.4.
            Return String.Format("{0}.{1}.{2}.{3}.{4}", v.Major, v.Minor, v.Build, v.Revision, Math.Round(commonFileVersion, 6).ToString.Replace(",", "."))
        Else
            ' Uses MinorRevision, the low 16 bits of Revision, where the date form above uses the
            ' full Revision.
            Return String.Format("{0}.{1}.{2}.{3}", v.Major, v.Minor, v.Build, v.MinorRevision)
        End If
    End Function

    Public Shared Function GetApplicationName() As String
        ' Reads the first AssemblyProductAttribute. An adapter without one makes the index fail.
        Return CType(DefterModule.GetCustomAttributes(GetType(AssemblyProductAttribute), False)(0), AssemblyProductAttribute).Product
    End Function

    Private Shared Function GetModule(ByVal moduleInterface As Type) As Object
        Dim mdl As Object : Dim clsName As String = Nothing
        Dim clsType As Type
        For Each clsType In DefterModule.GetTypes
            ' Compares only the simple name of the direct base type. The namespace is ignored, and
            ' a deeper ancestor does not match. The first matching type wins.
            If clsType.BaseType IsNot Nothing AndAlso clsType.BaseType.Name = moduleInterface.Name Then
                clsName = clsType.FullName
                Exit For
            End If
        Next
        If String.IsNullOrEmpty(clsName) Then Throw New Exception(DefterModule.FullName & " e-fatura adaptörü içerisinde " & moduleInterface.Name & " arabirim tanımlaması bulunamadı!")
        mdl = DefterModule.CreateInstance(clsName)
        Return mdl
    End Function

    Private Shared Function GetSmartCardPin() As String
        ' The setting key is built per entity, for example "SCData" followed by the entity's XBRL
        ' identifier.
        Dim SCData = Config.AppSettings.Settings.Item("SCData" & JournalObject.Entity_Information.XbrlIdentifier)
        If SCData IsNot Nothing Then
            Return Tools.DencryptText(SCData.Value).ToString
        Else
            Dim ofrm As New frmSmartCardPin
            ofrm.StartPosition = FormStartPosition.CenterScreen
            ofrm.TopMost = True
            If JournalObject.UseSignServer Then
                ofrm.LoadPINFromServices()
            Else
                ofrm.LoadPIN()
            End If
            If ofrm.ShowDialog = DialogResult.OK Then
                Dim pin As String = ofrm.PIN
                ' Stores the entered PIN on both signers, so signing with either the journal or
                ' the ledger reuses it.
                JournalObject.XadesSigner.smartCardPin = pin
                LedgerObject.XadesSigner.smartCardPin = pin
                Return pin
            Else
                ' A cancelled dialog returns an empty PIN to the callback's caller.
                Return String.Empty
            End If
        End If
    End Function
End Class
