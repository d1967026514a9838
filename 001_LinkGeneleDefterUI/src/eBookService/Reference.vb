' Declares the SOAP message and data shapes for a WCF client talking to an e-book service: user
' authentication, saving proxy and time-stamp settings, checking and listing tax detail movements
' for a journal period, a balance-sheet/journal cross-check, and creating journal documents. Each
' operation uses an outer request or response class, marked as an unwrapped message contract with
' a single Body field. Body holds an inner data-contract class whose ordered fields become the
' child elements of the SOAP body. To send, a caller fills a body object, places it in its message
' class, and reads the result back through the response message's Body. No class has Shared
' members, and every constructor does nothing beyond copying its arguments into public fields.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.ServiceModel


Namespace eBookService
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class AuthenticateUserResponseBody
        
        ''' <summary>
        ''' Has no EmitDefaultValue setting, so this Boolean is always serialized, False included,
        ''' and Order 0 puts it before padw in the body.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public AuthenticateUserResult As Boolean
        
        ''' <summary>
        ''' EmitDefaultValue false drops this element when the field is Nothing. On reading, an
        ''' absent element leaves the field Nothing, so test for Nothing before using the value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public padw As String
        
        ''' <summary>
        ''' Leaves AuthenticateUserResult False and padw Nothing. Serializing an object built this
        ''' way writes only the Boolean element.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The Me. qualifiers are required because the parameters have the same names as the
        ''' fields. Without them, each line would assign a parameter to itself and the fields would
        ''' keep their defaults.
        ''' </summary>
        Public Sub New(ByVal AuthenticateUserResult As Boolean, ByVal padw As String)
            MyBase.New
            Me.AuthenticateUserResult = AuthenticateUserResult
            Me.padw = padw
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class AuthenticateUserAdRequest
        
        ''' <summary>
        ''' With IsWrapped false, no extra wrapper element is written. This body element, named
        ''' AuthenticateUserAd in the given namespace, is therefore the whole operation element. The
        ''' service matches on this exact name and namespace, so changing either breaks the
        ''' exchange.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AuthenticateUserAd", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.AuthenticateUserAdRequestBody
        
        ''' <summary>
        ''' Body stays Nothing until it is assigned. Fill it before the message is used in a call.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Use this when the body is already built. The message keeps whatever object is passed,
        ''' Nothing included, without any check.
        ''' </summary>
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.AuthenticateUserAdRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class AuthenticateUserAdResponse
        
        ''' <summary>
        ''' When reading, only a body element with this exact name and namespace fills Body. A reply
        ''' under any other element name will not populate this field.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AuthenticateUserAdResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.AuthenticateUserAdResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.AuthenticateUserAdResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class AuthenticateUserAdResponseBody
        
        ''' <summary>
        ''' Follows the same layout as the plain authentication response. The Boolean result comes
        ''' first and is written even when False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public AuthenticateUserAdResult As Boolean
        
        ''' <summary>
        ''' A second string returned beside the result. It is omitted on the wire when Nothing, so
        ''' after a reply it may still be Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public padw As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Same shadowing rule as the other constructors: Me. separates each field from the
        ''' parameter of the same name.
        ''' </summary>
        Public Sub New(ByVal AuthenticateUserAdResult As Boolean, ByVal padw As String)
            MyBase.New
            Me.AuthenticateUserAdResult = AuthenticateUserAdResult
            Me.padw = padw
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class SaveProxy2ServiceRequest
        
        ''' <summary>
        ''' Unwrapped body element for the proxy-saving operation. Its name and namespace must match
        ''' what the service expects.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SaveProxy2Service", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.SaveProxy2ServiceRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.SaveProxy2ServiceRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class SaveProxy2ServiceRequestBody
        
        ''' <summary>
        ''' All four proxy members are Strings with EmitDefaultValue false. Any member left Nothing
        ''' is absent from the message, while every other value is sent as written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public ProxyAddress As String
        
        ''' <summary>
        ''' The port travels as text and nothing here checks it. For example, "8080" is sent as
        ''' 8080, and a non-numeric value is passed on unchanged.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ProxyPort As String
        
        ''' <summary>
        ''' Order 2 places this member after address and port. The Order values decide the element
        ''' sequence, not the declaration order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ProxyUser As String
        
        ''' <summary>
        ''' Last element in the sequence, at Order 3. It is dropped from the message when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ProxyPad As String
        
        ''' <summary>
        ''' Every field starts as Nothing, so serializing an untouched instance produces an empty
        ''' body element.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameter order matches the Order values 0 to 3. All four are Strings, so swapping
        ''' two arguments at a call site still compiles but sends the values in the wrong elements.
        ''' </summary>
        Public Sub New(ByVal ProxyAddress As String, ByVal ProxyPort As String, ByVal ProxyUser As String, ByVal ProxyPad As String)
            MyBase.New
            Me.ProxyAddress = ProxyAddress
            Me.ProxyPort = ProxyPort
            Me.ProxyUser = ProxyUser
            Me.ProxyPad = ProxyPad
        End Sub
    End Class
    
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class SaveProxy2ServiceResponse
        
        ''' <summary>
        ''' Wraps the reply to the proxy-saving call. The element name adds Response to the
        ''' operation name.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SaveProxy2ServiceResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.SaveProxy2ServiceResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.SaveProxy2ServiceResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class SaveProxy2ServiceResponseBody
        
        ''' <summary>
        ''' The only member of this reply. With no EmitDefaultValue setting it is always written, so
        ''' False is sent explicitly rather than left out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SaveProxy2ServiceResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Lets a reply be built with its result already set, for example True for success.
        ''' </summary>
        Public Sub New(ByVal SaveProxy2ServiceResult As Boolean)
            MyBase.New
            Me.SaveProxy2ServiceResult = SaveProxy2ServiceResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class SaveTimeStamp2ServiceRequest
        
        ''' <summary>
        ''' Body element for the time-stamp-saving operation. It is unwrapped like the other
        ''' requests here.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SaveTimeStamp2Service", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.SaveTimeStamp2ServiceRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.SaveTimeStamp2ServiceRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class SaveTimeStamp2ServiceRequestBody
        
        ''' <summary>
        ''' Three Strings in Order 0 to 2 describe the time-stamp settings. Each one is left out of
        ''' the message when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public TimeStampAddress As String
        
        ''' <summary>
        ''' Sits between the address and TimeStampPad in the serialized sequence.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public TimeStampUser As String
        
        ''' <summary>
        ''' Serialized last. Only Nothing suppresses it; any other string, however short, is
        ''' written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public TimeStampPad As String
        
        ''' <summary>
        ''' All three fields stay Nothing, so none of them appears in the serialized body.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The argument order is address, user, then TimeStampPad. All three are Strings, so the
        ''' compiler cannot catch two arguments passed in the wrong order.
        ''' </summary>
        Public Sub New(ByVal TimeStampAddress As String, ByVal TimeStampUser As String, ByVal TimeStampPad As String)
            MyBase.New
            Me.TimeStampAddress = TimeStampAddress
            Me.TimeStampUser = TimeStampUser
            Me.TimeStampPad = TimeStampPad
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtRequest
        
        ''' <summary>
        ''' The element name repeats the long operation name exactly. A one-character difference
        ''' would stop the service from recognising the body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtRequestBody
        
        ''' <summary>
        ''' Integers have no EmitDefaultValue setting, so the year is always written, even when 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public journalPeriodYear As Integer
        
        ''' <summary>
        ''' There is no range check here. A month of 0 or 13 is serialized unchanged, and any
        ''' validation is left to the receiver.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodMonth As Integer
        
        ''' <summary>
        ''' Optional identifier: when Nothing, no batchID element is emitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public batchID As String
        
        ''' <summary>
        ''' A request-side text member, placed last at Order 3 and left out when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public msg As String
        
        ''' <summary>
        ''' Year and month default to 0 and are still sent as 0. batchID and msg default to Nothing
        ''' and are omitted.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Year and month are both Integers, so reversing them compiles. For example, (3, 2024,
        ''' ...) sends year 3 and month 2024.
        ''' </summary>
        Public Sub New(ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, ByVal batchID As String, ByVal msg As String)
            MyBase.New
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
            Me.batchID = batchID
            Me.msg = msg
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResponse
        
        ''' <summary>
        ''' Reply wrapper for the operation whose request is above. Body is filled only from an
        ''' element with exactly this name.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiRequestBody
        
        ''' <summary>
        ''' Same four-field layout as the other period requests: year and month are always written,
        ''' and the two strings are omitted when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public journalPeriodYear As Integer
        
        ''' <summary>
        ''' The month is not checked here; whatever Integer is set goes on the wire.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodMonth As Integer
        
        ''' <summary>
        ''' A Nothing batchID produces no element at all rather than an empty one.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public batchID As String
        
        ''' <summary>
        ''' The operation's reply body also carries a msg member, so text can be passed in here and
        ''' text read back from the response.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public msg As String
        
        ''' <summary>
        ''' Parameterless form: both Integers read 0 and both strings are Nothing until set.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Takes the four members in their Order sequence: year, month, batchID, msg.
        ''' </summary>
        Public Sub New(ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, ByVal batchID As String, ByVal msg As String)
            MyBase.New
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
            Me.batchID = batchID
            Me.msg = msg
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResponse
        
        ''' <summary>
        ''' Unwrapped reply for the existence check. Its Body is typed to the response body declared
        ''' just below.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResponseBody
        
        ''' <summary>
        ''' Always serialized. A False answer is written as an explicit element, never dropped.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResult As Boolean
        
        ''' <summary>
        ''' Text returned beside the Boolean, at Order 1. It is absent from the XML when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public msg As String
        
        ''' <summary>
        ''' Defaults give a False result and a Nothing msg.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Me. separates the long-named field from its identically named parameter. Without it the
        ''' field would keep False.
        ''' </summary>
        Public Sub New(ByVal KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResult As Boolean, ByVal msg As String)
            MyBase.New
            Me.KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResult = KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResult
            Me.msg = msg
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleRequest
        
        ''' <summary>
        ''' Body element for the listing operation. Its name must match the service's operation
        ''' element exactly.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="KDVyeTabiIsletmenin_VergiDetayHareketlerini_Listele", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleRequestBody
        
        ''' <summary>
        ''' First member of the listing request, always written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public journalPeriodYear As Integer
        
        ''' <summary>
        ''' Always written as well; 0 is sent as 0, not omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodMonth As Integer
        
        ''' <summary>
        ''' Left out of the message when Nothing, which is the default.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public batchID As String
        
        ''' <summary>
        ''' Placed last at Order 3 and dropped when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public msg As String
        
        ''' <summary>
        ''' With defaults, the body sends year 0 and month 0 and nothing else.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the arguments in Order sequence. Only the two Integers can be swapped without a
        ''' compile error.
        ''' </summary>
        Public Sub New(ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, ByVal batchID As String, ByVal msg As String)
            MyBase.New
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
            Me.batchID = batchID
            Me.msg = msg
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResponse
        
        ''' <summary>
        ''' Reply wrapper for the listing call. It is filled from the element ending in
        ''' ListeleResponse.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class CrossCheck_BalanceSheetAndJournalEntriesRequest
        
        ''' <summary>
        ''' Body element for the cross-check operation, unwrapped so that it is the operation
        ''' element itself.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CrossCheck_BalanceSheetAndJournalEntries", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.CrossCheck_BalanceSheetAndJournalEntriesRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.CrossCheck_BalanceSheetAndJournalEntriesRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class CrossCheck_BalanceSheetAndJournalEntriesRequestBody
        
        ''' <summary>
        ''' The period year is always emitted, as with the other period-based requests.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public journalPeriodYear As Integer
        
        ''' <summary>
        ''' Month is copied through unchecked, for example 13 stays 13.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodMonth As Integer
        
        ''' <summary>
        ''' Omitted when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public batchID As String
        
        ''' <summary>
        ''' Last request element. It is absent when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public msg As String
        
        ''' <summary>
        ''' Defaults leave only the two zero Integers in the serialized body.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Swapping year and month here compiles and silently sends the wrong period.
        ''' </summary>
        Public Sub New(ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, ByVal batchID As String, ByVal msg As String)
            MyBase.New
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
            Me.batchID = batchID
            Me.msg = msg
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class CrossCheck_BalanceSheetAndJournalEntriesResponse
        
        ''' <summary>
        ''' Reply wrapper for the cross-check. Body is typed to the response body that follows.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CrossCheck_BalanceSheetAndJournalEntriesResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.CrossCheck_BalanceSheetAndJournalEntriesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.CrossCheck_BalanceSheetAndJournalEntriesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class CrossCheck_BalanceSheetAndJournalEntriesResponseBody
        
        ''' <summary>
        ''' The reply's only member is text, and no Boolean result is defined. If the element is
        ''' absent, msg stays Nothing, so an empty reply cannot be told apart from one with no
        ''' message.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public msg As String
        
        ''' <summary>
        ''' msg starts as Nothing, so an untouched instance serializes an empty body element.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets the single text member. Me. is needed because the parameter shares the field's
        ''' name.
        ''' </summary>
        Public Sub New(ByVal msg As String)
            MyBase.New
            Me.msg = msg
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class CreateJournalDocumentsRequest
        
        ''' <summary>
        ''' Body element for journal document creation. It is unwrapped, so this element is the
        ''' operation element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateJournalDocuments", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As Link.Genel.eDefter.UI.eBookService.CreateJournalDocumentsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given body as is, with no check for Nothing.
        ''' </summary>
        Public Sub New(ByVal Body As Link.Genel.eDefter.UI.eBookService.CreateJournalDocumentsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
End Namespace
