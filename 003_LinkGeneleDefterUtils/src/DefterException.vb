' A book error with its code (ExceptionId). The callers name the codes through several enums; a
' code has one number under every name: 3 no book file, 7 no company data, 22 schema/schematron
' check failed, 31 licence refused, 34 no period left to work on.
Public Class DefterException
    Inherits Exception

    ''' <summary>
    ''' Under Option Strict every enum converts to Integer by widening, so any of the code enums
    ''' below can be passed straight to the constructors. Members that share a number, such as the
    ''' three at 22, are indistinguishable at run time, and ToString on 22 may return any of those
    ''' three names.
    ''' </summary>
    Public Enum ErrorType
        General = 1
        DefterOlusturmaHatasi = 2
        FileNotFound = 3
        DefterPathNotFound = 4
        ArsivlemeHatasi = 5
        EntityError = 7
        SonDurumSilinemedi = 9
        SiraNoVerilemedi = 11
        ToplamlarTutarsiz = 12
        Onaylamahatasi = 13
        DogrulamaHatasi = 14
        KullaniciDogrulamasiYapilamadi = 15
        BatchNotFound = 16
        ImzaSunucusundaHata = 17
        SignServiceNotFound = 18
        YevmiyeBilgisiHatali = 19
        CantUploadBerat = 20
        KebirTasdikAsamasi = 22
        Scheme = 22
        Schematron = 22
        DefterlerTutarsiz = 25
        E_MISSING_EDEFTER_SERVICE_CONFIG = 30
        E_FILE_NAME_INCONSISTENCY = 32
        LisansHatasi = 31
        DonemBaslamadi = 33
        DonemKalmadi = 34
    End Enum

    ''' <summary>
    ''' The nested enums below and the top-level ones after the class copy their values from
    ''' ErrorType. The same failure therefore carries the same ExceptionId whichever enum a caller
    ''' uses.
    ''' </summary>
    Public Enum ErrorCodes
        General = ErrorType.General
        FileNotFound = ErrorType.FileNotFound
    End Enum

    Public Enum ErrType
        DefterPathNotFound = ErrorType.DefterPathNotFound
    End Enum

    Public Enum DefterExceptions
        BatchNotFound = ErrorType.BatchNotFound
    End Enum

    ''' <summary>
    ''' Only the number is stored, not which enum it came from, so callers compare ExceptionId
    ''' against Integer values.
    ''' </summary>
    Private ReadOnly _exceptionId As Integer

    Public Sub New(ByVal exceptionId As Integer, ByVal message As String)
        MyBase.New(message)
        _exceptionId = exceptionId
    End Sub

    ''' <summary>
    ''' Keeps the underlying exception as InnerException, while ExceptionId still carries the book
    ''' code.
    ''' </summary>
    Public Sub New(ByVal exceptionId As Integer, ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
        _exceptionId = exceptionId
    End Sub

    Public ReadOnly Property ExceptionId As Integer
        Get
            Return _exceptionId
        End Get
    End Property

End Class

''' <summary>
''' Inside DefterException the nested DefterExceptions hides this top-level enum. Code in the class
''' that means this one must qualify its name.
''' </summary>
Public Enum DefterExceptions
    E_GENERAL_ERROR = DefterException.ErrorType.General
    InvalidEntityInformation = DefterException.ErrorType.EntityError
    E_MISSING_EDEFTER_SERVICE_CONFIG = DefterException.ErrorType.E_MISSING_EDEFTER_SERVICE_CONFIG
    E_FILE_NAME_INCONSISTENCY = DefterException.ErrorType.E_FILE_NAME_INCONSISTENCY
End Enum

Public Enum ExceptionType
    InvalidEntityInformation = DefterException.ErrorType.EntityError
End Enum

Public Enum DefterErrorCode
    EntityError = DefterException.ErrorType.EntityError
End Enum

Public Enum DefterExceptionType
    CantCreatePackage = DefterException.ErrorType.DefterOlusturmaHatasi
    CantAccessToDocument = DefterException.ErrorType.FileNotFound
    CantUploadBerat = DefterException.ErrorType.CantUploadBerat
End Enum

Public Enum eErrorCode
    SignServiceNotFound = DefterException.ErrorType.SignServiceNotFound
End Enum

Public Class ExceptionEnumarations
    Public Enum eDefterError
        ImzaSunucusundaHata = DefterException.ErrorType.ImzaSunucusundaHata
    End Enum
End Class
