Imports System.Runtime.InteropServices
Imports System.Security

' Passwords held as SecureString while the program runs.
Public Module GeneralSecurity

    ''' <summary>
    ''' Nothing becomes an empty SecureString. After MakeReadOnly, AppendChar on the result throws.
    ''' </summary>
    Public Function GetSecureString(ByVal value As String) As SecureString
        Dim s As New SecureString
        For Each c In If(value, "")
            s.AppendChar(c)
        Next
        s.MakeReadOnly()
        Return s
    End Function

    Public Function GetNSecureString(ByVal value As SecureString) As String
        If value Is Nothing Then Return String.Empty
        ' The unmanaged copy is zeroed and freed in Finally. The returned String is an ordinary
        ' managed string.
        Dim p = Marshal.SecureStringToGlobalAllocUnicode(value)
        Try
            Return Marshal.PtrToStringUni(p)
        Finally
            Marshal.ZeroFreeGlobalAllocUnicode(p)
        End Try
    End Function

    ''' <summary>
    ''' ByRef, so the caller's variable is set to Nothing after it is disposed.
    ''' </summary>
    Public Sub UnSetSecureString(ByRef value As SecureString)
        If value IsNot Nothing Then value.Dispose()
        value = Nothing
    End Sub

End Module
