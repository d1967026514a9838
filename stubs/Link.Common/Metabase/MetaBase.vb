' Stand-in for the maker's framework part Link.Common.Metabase: creates the program's own tables
' that are missing, from the DBScript.xml embedded in the entry assembly.
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Xml
Imports Link.Common.Data

Namespace Link.Common.Metabase

    Public Class MetaBase

        Public Enum WaitingType
            None = 0
            Standard = 1
            Custom = 2
            ProgressBar = 3
        End Enum

        ' Runs the CREATE TABLE script of every table of the connection's section (MASTER_TABLES
        ' for the master connections, USER_TABLES or DETAIL_TABLES for the company one) that
        ' sysobjects does not list yet.
        Public Shared Sub UpdateTableVersions(ByVal connType As ConnectionTypes, ByVal silent As Boolean, ByVal wType As WaitingType)
            Dim script As XmlDocument = LoadScript()
            If script Is Nothing Then Return
            Dim sections As String() = If(ConnectionStringName(connType) = "userconn", New String() {"USER_TABLES", "DETAIL_TABLES"}, New String() {"MASTER_TABLES"})
            Dim waiting As frmWaiting = Nothing
            If wType <> WaitingType.None Then
                waiting = New frmWaiting("Veritabanı tabloları güncelleniyor...")
                waiting.Show()
                waiting.Refresh()
            End If
            Try
                Dim dal As New DAL(connType, False, False, False)
                For Each section As String In sections
                    Dim node As XmlNode = script.DocumentElement.SelectSingleNode(section)
                    If node Is Nothing Then Continue For
                    For Each table As XmlNode In node.ChildNodes
                        If table.NodeType <> XmlNodeType.Element OrElse TableExists(dal, table.Name) Then Continue For
                        dal.ExecuteNonQuery(table.InnerText)
                    Next
                Next
            Finally
                If waiting IsNot Nothing Then waiting.Close()
            End Try
        End Sub

        Private Shared Function TableExists(ByVal dal As DAL, ByVal name As String) As Boolean
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM sysobjects WHERE xtype='U' AND name=@name", dal.Connection)
                cmd.Parameters.AddWithValue("@name", name)
                dal.Connection.Open()
                Try
                    Return CInt(cmd.ExecuteScalar()) > 0
                Finally
                    dal.Connection.Close()
                End Try
            End Using
        End Function

        ' The entry assembly's "<name>.DBScript.xml"; without an entry assembly (a test host), the
        ' first loaded assembly holding such a resource.
        Private Shared Function LoadScript() As XmlDocument
            Dim candidates As New List(Of Assembly)
            Dim entry As Assembly = Assembly.GetEntryAssembly()
            If entry IsNot Nothing Then candidates.Add(entry)
            candidates.AddRange(AppDomain.CurrentDomain.GetAssemblies())
            For Each asm As Assembly In candidates
                If asm.IsDynamic Then Continue For
                Dim resName As String = asm.GetManifestResourceNames().FirstOrDefault(Function(n) n.EndsWith(".DBScript.xml", StringComparison.OrdinalIgnoreCase))
                If resName Is Nothing Then Continue For
                Using stream As IO.Stream = asm.GetManifestResourceStream(resName)
                    Dim doc As New XmlDocument() With {.XmlResolver = Nothing}
                    doc.Load(stream)
                    Return doc
                End Using
            Next
            Return Nothing
        End Function

    End Class

    ' A small dialog that shows a message while a job runs.
    Public Class frmWaiting
        Inherits Form

        Public Sub New(Optional ByVal message As String = "")
            Dim box As New Infragistics.Win.Misc.UltraGroupBox() With {.Dock = DockStyle.Fill}
            Dim label As New Infragistics.Win.Misc.UltraLabel() With {.Text = If(String.IsNullOrEmpty(message), "Lütfen bekleyiniz...", message), .Location = New Point(12, 20), .Size = New Size(296, 40)}
            box.Controls.Add(label)
            Controls.Add(box)
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(320, 80)
            Text = "Lütfen bekleyiniz"
        End Sub
    End Class

End Namespace
