' Sets the license identity: a company code taken from the detail database name, or "00001" when
' that name is under eight characters, plus fixed product numbers.
Imports Link.Common.Admin
Imports Link.Common.Data
Imports Link.Common.Utils
Imports Link.Genel.eDefter.Utils
Imports LSCFClientApp
Public Class YnsLisans
    Inherits Lisans
    Sub New()
        If Link.Common.Utils.Generics.DetailDbName.Length < 8 Then
            _companyCode = "00001"
        Else
            _companyCode = Link.Common.Utils.Generics.DetailDbName.Substring(3)
        End If
        _applicationId = 1310
        _productCode = 114
        _productFamily = CType(89, UrunAileleri)
    End Sub
End Class
