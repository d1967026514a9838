Imports System.Reflection

' The trial balance (mizan) behind the report berat (defter raporu); the adapter reads its totals.
Public MustInherit Class TrialBalance
    Inherits Defter

    Protected Overrides ReadOnly Property BookType As DefterType
        Get
            Return DefterType.MizanOzeti
        End Get
    End Property

    ' The adapter's trial balance: the first type of the assembly named in appSettings
    ' ApplicationAdapter whose direct base is TrialBalance, as DefterFactory finds the others.
    Public Shared Function CreateTrialBalanceObject() As TrialBalance
        Dim node = Link.Common.Utils.Generics.Config.AppSettings.Settings.Item("ApplicationAdapter")
        If node Is Nothing Then Throw New Exception("App Config - Appsettings bölümünde e-Defter adaptör tanımı yapılmamış!")
        Dim asm = Assembly.Load(node.Value)
        For Each t In asm.GetTypes
            If t.BaseType IsNot Nothing AndAlso t.BaseType.Name = GetType(TrialBalance).Name Then
                Return DirectCast(asm.CreateInstance(t.FullName), TrialBalance)
            End If
        Next
        Throw New Exception(asm.FullName & " adaptörü içerisinde " & GetType(TrialBalance).Name & " tanımlaması bulunamadı!")
    End Function

    Public MustOverride Function LoadHesapDetayiFromERP() As DataTable

    Public Overrides Function LoadVergiDetay() As DataTable
        Return LoadHesapDetayiFromERP()
    End Function

    Public Sub Load_TrialBalance(ByVal entity As EntityInformation, ByVal document As DocumentInfo)
        Entity_Information = entity
        Document_Info = document
    End Sub

End Class
