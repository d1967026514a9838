Option Strict Off
Option Explicit On

' Message contracts of the e-Defter service that DefterSoap and DefterSoapClient name, written
' like their neighbours in Reference.vb, Reference.BookAndBeratMessages.vb and
' Reference.DownloadAndArchiveMessages.vb.
Namespace eBookService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class AuthenticateUserRequest
        
        ''' <summary>
        ''' With IsWrapped false on the class, this element alone makes up the SOAP body, so its
        ''' name and namespace must match the request element the service expects for this
        ''' operation.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AuthenticateUser", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.AuthenticateUserRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing. The parameterless form lets the serializer build the message on
        ''' receive; a sender has to assign Body before the call.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps a reference to the given body object, so changes made to that object before the
        ''' call still show up in the sent message.
        ''' </summary>
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.AuthenticateUserRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class AuthenticateUserRequestBody
        
        ''' <summary>
        ''' EmitDefaultValue false drops the element when userID is Nothing instead of writing a nil
        ''' element, so an unset value is simply absent from the XML.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public userID As String
        
        ''' <summary>
        ''' Order 1 puts padw after userID in the XML. The data contract serializer reads members in
        ''' this order, so renumbering changes the wire format the other side must read.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public padw As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets both members. Passing Nothing for either one leaves that element out of the message
        ''' because of EmitDefaultValue false.
        ''' </summary>
        Public Sub New(ByVal userID As String, ByVal padw As String)
            MyBase.New
            Me.userID = userID
            Me.padw = padw
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class AuthenticateUserResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AuthenticateUserResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.AuthenticateUserResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.AuthenticateUserResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class AuthenticateUserAdRequestBody
        
        ''' <summary>
        ''' Has the same two members, orders and emit rules as AuthenticateUserRequestBody, but it
        ''' is a distinct type, so one body cannot be assigned where the other is expected.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public userID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public padw As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Mirrors the constructor of AuthenticateUserRequestBody: each argument lands in the
        ''' member of the same name, and a Nothing argument leaves that element out.
        ''' </summary>
        Public Sub New(ByVal userID As String, ByVal padw As String)
            MyBase.New
            Me.userID = userID
            Me.padw = padw
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class SaveTimeStamp2ServiceResponse
        
        ''' <summary>
        ''' The body is unwrapped, so this name must equal the response element the service returns
        ''' for the operation: the operation name with Response appended.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SaveTimeStamp2ServiceResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.SaveTimeStamp2ServiceResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Used when a reply is built in code rather than read from the wire; Body is then the only
        ''' content of the message.
        ''' </summary>
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.SaveTimeStamp2ServiceResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class SaveTimeStamp2ServiceResponseBody
        
        ''' <summary>
        ''' EmitDefaultValue is not set to false here, so the default true applies and False is
        ''' still written. A Boolean member cannot be Nothing, so this element always appears in the
        ''' body.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SaveTimeStamp2ServiceResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The flag is the only data this response body carries, so this constructor fills the
        ''' whole body.
        ''' </summary>
        Public Sub New(ByVal SaveTimeStamp2ServiceResult As Boolean)
            MyBase.New
            Me.SaveTimeStamp2ServiceResult = SaveTimeStamp2ServiceResult
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResponseBody
        
        ''' <summary>
        ''' Always written, like the other Boolean results, while the msg member next to it is
        ''' optional.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResult As Boolean
        
        ''' <summary>
        ''' Omitted from the XML when Nothing. On the receiving side a missing element leaves msg as
        ''' Nothing, so any reader of the reply must allow for that.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameter order follows the member order, result at 0 and msg at 1, so positional
        ''' calls line up with the XML order.
        ''' </summary>
        Public Sub New(ByVal KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResult As Boolean, ByVal msg As String)
            MyBase.New
            Me.KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResult = KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResult
            Me.msg = msg
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiRequest
        
        ''' <summary>
        ''' This element forms the whole SOAP body of the request, and its name is the operation
        ''' name, as in the other request wrappers.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMi", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResponseBody
        
        ''' <summary>
        ''' Unlike the Boolean results, this String result is dropped when Nothing. A reply can
        ''' therefore carry a msg with no result element, and the result then reads as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResult As String
        
        ''' <summary>
        ''' Same rule as the result above: omitted when Nothing and written after the result because
        ''' of Order 1.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResult As String, ByVal msg As String)
            MyBase.New
            Me.KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResult = KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResult
            Me.msg = msg
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class CreateJournalDocumentsResponseBody
        
        ''' <summary>
        ''' Written even when False, because the default EmitDefaultValue of true applies to this
        ''' member.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public CreateJournalDocumentsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CreateJournalDocumentsResult As Boolean)
            MyBase.New
            Me.CreateJournalDocumentsResult = CreateJournalDocumentsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class CreateLedgerDocumentsRequest
        
        ''' <summary>
        ''' The operation name doubles as the body element name. The fields themselves are declared
        ''' in CreateLedgerDocumentsRequestBody, not here.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateLedgerDocuments", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.CreateLedgerDocumentsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.CreateLedgerDocumentsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class CreateLedgerDocumentsResponseBody
        
        ''' <summary>
        ''' Same rule as CreateJournalDocumentsResult: always emitted, with False sent explicitly.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public CreateLedgerDocumentsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CreateLedgerDocumentsResult As Boolean)
            MyBase.New
            Me.CreateLedgerDocumentsResult = CreateLedgerDocumentsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class DownloadBeratRequest
        
        ''' <summary>
        ''' Unwrapped, like the other wrappers, so renaming this element changes the request the
        ''' service receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DownloadBerat", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.DownloadBeratRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.DownloadBeratRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class UploadAndConfirmBerat_DirectlyResponse
        
        ''' <summary>
        ''' The response element is named after the operation with Response appended, following the
        ''' same pattern as AuthenticateUserResponse.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadAndConfirmBerat_DirectlyResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.UploadAndConfirmBerat_DirectlyResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.UploadAndConfirmBerat_DirectlyResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
End Namespace
