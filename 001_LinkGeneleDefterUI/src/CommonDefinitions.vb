''' <summary>
''' Holds fixed application-wide settings in shared fields and exposes them through read-only shared
''' properties: two database names, a database user, a work-mode flag and folder paths. The resource
''' folder and menu file paths come from m_PATH, which is built from the executable's directory. The
''' temp, x64 and x86 properties create their folder on any read where it is missing, so callers can
''' write into the returned path without checking first.
''' </summary>
Public Class CommonDefinitions
    ''' <summary>
    ''' Public and not read-only, so assigning it changes ActivePath, MenuPath and TempPath. The
    ''' trailing backslash lets file names be appended by plain concatenation, as MenuPath does.
    ''' </summary>
    Public Shared m_PATH As String = My.Application.Info.DirectoryPath & "\Resource\"
    Private Shared m_MasterDatabaseName As String = "SOLAR6"
    Private Shared m_DetailDatabaseName As String = "FINSAT6"

    Private Shared m_MasterDbUser As String = "SUPER"
    Private Shared theWorkmode As Boolean = False
    Private Shared MENU_PATH As String = "menu.xml"
    Private Shared TEMP_PATH As String = "TMP"
    Private Shared X64_PATH As String = "x64"
    Private Shared X86_PATH As String = "x86"

    Public Const DMMAIN_XML As String = "dmmain.xml"

    Public Shared ReadOnly Property MasterDatabaseName As String
        Get
            Return m_MasterDatabaseName
        End Get
    End Property

    Public Shared ReadOnly Property DetailDatabaseName As String
        Get
            Return m_DetailDatabaseName
        End Get
    End Property

    Public Shared ReadOnly Property MasterUserName As String
        Get
            Return m_MasterDatabaseName
        End Get
    End Property

    Public Shared ReadOnly Property MasterDbUser As String
        Get
            Return m_MasterDbUser
        End Get
    End Property

    Public Shared ReadOnly Property myWorkMode As Boolean
        Get
            Return theWorkmode
        End Get
    End Property

    Public Shared ReadOnly Property ActivePath As String
        Get
            Return m_PATH
        End Get
    End Property

    Public Shared ReadOnly Property MenuPath As String
        Get
            Return m_PATH & MENU_PATH
        End Get
    End Property

    Public Shared ReadOnly Property TempPath As String
        Get
            ' Removes the trailing backslash so GetParent returns the application folder instead
            ' of Resource itself. For example, "C:\App\Resource\" becomes "C:\App\Resource", whose
            ' parent is "C:\App", giving "C:\App\TMP".
            Dim p As String = m_PATH.Substring(0, m_PATH.Length - 1)

            p = System.IO.Directory.GetParent(p).ToString()

            Dim t As String = System.IO.Path.Combine(p, TEMP_PATH)
            If Not System.IO.Directory.Exists(t) Then
                System.IO.Directory.CreateDirectory(t)
            End If

            Return t
        End Get
    End Property

    Public Shared ReadOnly Property X64Path As String
        Get
            ' Unlike TempPath, these folders sit directly beside the executable and do not depend
            ' on m_PATH.
            Dim p As String = My.Application.Info.DirectoryPath

            Dim x As String = System.IO.Path.Combine(p, X64_PATH)
            If Not System.IO.Directory.Exists(x) Then
                System.IO.Directory.CreateDirectory(x)
            End If

            Return x
        End Get
    End Property

    Public Shared ReadOnly Property X86Path As String
        Get
            Dim p As String = My.Application.Info.DirectoryPath

            Dim x As String = System.IO.Path.Combine(p, X86_PATH)
            If Not System.IO.Directory.Exists(x) Then
                System.IO.Directory.CreateDirectory(x)
            End If

            Return x
        End Get
    End Property

End Class
