Imports System.Reflection

''' <summary>
''' Dil veya reflection yolu ile kullanandığımız resource'tan veri çekmek için bu modulü kullanıyoruz.
''' </summary>
Public Class Language

    Private Shared m_resourceManager As Resources.ResourceManager
    Private Shared resourceCulture As Globalization.CultureInfo

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Shared ReadOnly Property ResourceManager() As System.Resources.ResourceManager
        Get
            If (m_resourceManager Is Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager( _
                    "Link.Genel.eDefter.UI.Link.Genel.eDefter.UI", GetType(Language).Assembly)
                m_resourceManager = temp
            End If
            Return m_resourceManager
        End Get
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Shared Property Culture() As System.Globalization.CultureInfo
        Get
            ' A culture given through the setter is kept; otherwise the thread's current culture is used.
            If resourceCulture Is Nothing Then
                Return System.Threading.Thread.CurrentThread.CurrentCulture
            End If
            Return resourceCulture
        End Get
        Set(ByVal value As Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    ''' <summary>
    ''' Dil verilerini resource'tan alan fonk.
    ''' </summary>
    ''' <param name="name">Aranan alanin ismi.</param>
    ''' <param name="culture">Uygun dil.</param>
    ''' <returns>Resource'tan alinan string veri</returns>
    Public Shared Function GetString(ByVal name As String, ByVal culture As Globalization.CultureInfo) As String

        Dim str As String
        Try
            ' A missing key returns Nothing rather than "?". Only a thrown exception, such as an
            ' absent resource, gives "?".
            str = ResourceManager.GetString(name, culture)
        Catch
            str = "?"
        End Try

        Return str

    End Function

    ''' <summary>
    ''' Dil verilerini resource'tan alan fonk.
    ''' </summary>
    ''' <param name="name">Aranan alanin ismi.</param>
    ''' <returns>Resource'tan alinan string veri</returns>
    Public Shared Function GetString(ByVal name As String) As String

        Dim str As String
        Try
            ' Culture follows the thread's CurrentCulture, not CurrentUICulture.
            str = ResourceManager.GetString(name, Culture)
        Catch
            str = "?"
        End Try

        Return str

    End Function

End Class
