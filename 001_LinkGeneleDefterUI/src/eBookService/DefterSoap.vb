' Declares the WCF service contract for a remote SOAP service, so that a channel or client built
' on it can call each operation as a typed method. Every operation carries a fixed SOAP Action,
' and that header is what the service uses to route the call. Most operations take one request
' object and return one response object. Validate, ValidateDateByDate, ApproveJournalPeriod and
' RollbackJournalPeriodApproval instead take plain arguments and return a Boolean. The contract
' keeps no state and requires no call order.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace eBookService
    
    ''' <summary>
    ''' The ConfigurationName must match the contract attribute of any endpoint in the application
    ''' configuration, or WCF will not find the endpoint for this interface. Renaming the interface
    ''' leaves this string unchanged, so configuration keeps working only while this string stays
    ''' the same.
    ''' </summary>
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="eBookService.DefterSoap"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Interface DefterSoap
        
        ''' <summary>
        ''' Each Action is the shared namespace followed by the operation name, and it must match
        ''' the service description exactly, or the service rejects or misroutes the message.
        ''' ReplyAction "*" puts no constraint on the action of the reply. The request and response
        ''' types carry the message body, so their fields and namespaces must follow the service
        ''' schema.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/AuthenticateUser", ReplyAction:="*")>  _
        Function AuthenticateUser(ByVal request As AuthenticateUserRequest) As AuthenticateUserResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/AuthenticateUserAd", ReplyAction:="*")>  _
        Function AuthenticateUserAd(ByVal request As AuthenticateUserAdRequest) As AuthenticateUserAdResponse
        
        ''' <summary>
        ''' Like every wrapper-based operation, any change to the shape of its request or response
        ''' type changes the SOAP body that is sent. That body must still match the service schema.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SaveProxy2Service", ReplyAction:="*")>  _
        Function SaveProxy2Service(ByVal request As SaveProxy2ServiceRequest) As SaveProxy2ServiceResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SaveTimeStamp2Service", ReplyAction:="*")>  _
        Function SaveTimeStamp2Service(ByVal request As SaveTimeStamp2ServiceRequest) As SaveTimeStamp2ServiceResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt", ReplyAction:="*")>  _
        Function KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt(ByVal request As KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtRequest) As KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMi", ReplyAction:="*")>  _
        Function KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMi(ByVal request As KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiRequest) As KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/KDVyeTabiIsletmenin_VergiDetayHareketlerini_Listele", ReplyAction:="*")>  _
        Function KDVyeTabiIsletmenin_VergiDetayHareketlerini_Listele(ByVal request As KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleRequest) As KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CrossCheck_BalanceSheetAndJournalEntries", ReplyAction:="*")>  _
        Function CrossCheck_BalanceSheetAndJournalEntries(ByVal request As CrossCheck_BalanceSheetAndJournalEntriesRequest) As CrossCheck_BalanceSheetAndJournalEntriesResponse
        
        ''' <summary>
        ''' This operation and ValidateDateByDate send an empty request body. Their Boolean result
        ''' is read straight from the response, with no response wrapper type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Validate", ReplyAction:="*")>  _
        Function Validate() As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ValidateDateByDate", ReplyAction:="*")>  _
        Function ValidateDateByDate() As Boolean
        
        ''' <summary>
        ''' The year and month travel as plain integers with no range check in the contract. For
        ''' example, a call with 2023 and 13 is sent as is, and only the service decides what to do
        ''' with it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ApproveJournalPeriod", ReplyAction:="*")>  _
        Function ApproveJournalPeriod(ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer) As Boolean
        
        ''' <summary>
        ''' Takes the same year and month pair as ApproveJournalPeriod. Callers should pass the same
        ''' values that were used for the approval they mean to reverse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/RollbackJournalPeriodApproval", ReplyAction:="*")>  _
        Function RollbackJournalPeriodApproval(ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer) As Boolean
        
        ''' <summary>
        ''' CreateJournalDocuments, CreateLedgerDocuments and CreateIndividualLedgerDocument are
        ''' separate actions. Each needs its own request type even when the inputs look alike.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CreateJournalDocuments", ReplyAction:="*")>  _
        Function CreateJournalDocuments(ByVal request As CreateJournalDocumentsRequest) As CreateJournalDocumentsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CreateIndividualLedgerDocument", ReplyAction:="*")>  _
        Function CreateIndividualLedgerDocument(ByVal request As CreateIndividualLedgerDocumentRequest) As CreateIndividualLedgerDocumentResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CreateLedgerDocuments", ReplyAction:="*")>  _
        Function CreateLedgerDocuments(ByVal request As CreateLedgerDocumentsRequest) As CreateLedgerDocumentsResponse
        
        ''' <summary>
        ''' CreateBerat, UploadBerat, DownloadBerat and the combined upload operations are separate
        ''' actions. The contract does not enforce any order among them, so any sequence between
        ''' them has to be kept by the caller.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CreateBerat", ReplyAction:="*")>  _
        Function CreateBerat(ByVal request As CreateBeratRequest) As CreateBeratResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UploadBerat", ReplyAction:="*")>  _
        Function UploadBerat(ByVal request As UploadBeratRequest) As UploadBeratResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UploadAndConfirmBerat_Directly", ReplyAction:="*")>  _
        Function UploadAndConfirmBerat_Directly(ByVal request As UploadAndConfirmBerat_DirectlyRequest) As UploadAndConfirmBerat_DirectlyResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UploadAndDownloadBerat_WithoutConfirmation", ReplyAction:="*")>  _
        Function UploadAndDownloadBerat_WithoutConfirmation(ByVal request As UploadAndDownloadBerat_WithoutConfirmationRequest) As UploadAndDownloadBerat_WithoutConfirmationResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DownloadBerat", ReplyAction:="*")>  _
        Function DownloadBerat(ByVal request As DownloadBeratRequest) As DownloadBeratResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DownloadIndividualBerat", ReplyAction:="*")>  _
        Function DownloadIndividualBerat(ByVal request As DownloadIndividualBeratRequest) As DownloadIndividualBeratResponse
        
        ''' <summary>
        ''' The Action text repeats the method name exactly as spelled here. Correcting the spelling
        ''' in either place alone would break the match with the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ArchieveDocument", ReplyAction:="*")>  _
        Function ArchieveDocument(ByVal request As ArchieveDocumentRequest) As ArchieveDocumentResponse
        
        ''' <summary>
        ''' Like the other operations, the content of the returned file travels inside the response
        ''' type. It therefore stays bound by whatever message size limits the endpoint binding
        ''' sets.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFileFromServer", ReplyAction:="*")>  _
        Function GetFileFromServer(ByVal request As GetFileFromServerRequest) As GetFileFromServerResponse
    End Interface
    
End Namespace
