' Defines the SOAP messages and the WCF client proxy for a remote bookkeeping service. Each
' operation pairs a message class with a data-contract body class. Because the message class is
' unwrapped, its single Body field becomes the SOAP body element, and the body's fields become
' that element's children in ascending Order. DefterSoapClient exposes most operations twice. A
' low-level overload sends and returns message objects. A flat overload builds the request from
' plain arguments, calls through the DefterSoap interface, and unpacks the reply. ByRef text
' arguments travel out in the request and are then overwritten with the value in the response.
Namespace eBookService
    
    ''' <summary>
    ''' Response message for the single-document download. IsWrapped false means no extra wrapper
    ''' element is added, so the element named on the Body field below is the whole SOAP body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DownloadIndividualBeratResponse
        
        ''' <summary>
        ''' Name and Namespace must match the element the service sends. If they do not, the
        ''' serializer finds no matching element and Body stays Nothing, which the flat
        ''' DownloadIndividualBerat method then dereferences.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DownloadIndividualBeratResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As DownloadIndividualBeratResponseBody
        
        ''' <summary>
        ''' Used by the serializer and by callers that set Body later; Body starts as Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given body object by reference; the same instance is what gets serialized or
        ''' read.
        ''' </summary>
        Public Sub New(ByVal Body As DownloadIndividualBeratResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Data contract read by the flat DownloadIndividualBerat method. It returns the Boolean result
    ''' to the caller and copies msg back into the caller's ByRef variable.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class DownloadIndividualBeratResponseBody
        
        ''' <summary>
        ''' EmitDefaultValue is left at its default, so a False result is still written as an
        ''' element rather than omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public DownloadIndividualBeratResult As Boolean
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing msg is left out of the serialized body entirely.
        ''' A reply with no text therefore carries only the result flag, and msg reads back as
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments are stored unchanged; neither value is checked here.
        ''' </summary>
        Public Sub New(ByVal DownloadIndividualBeratResult As Boolean, ByVal msg As String)
            MyBase.New
            Me.DownloadIndividualBeratResult = DownloadIndividualBeratResult
            Me.msg = msg
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class ArchieveDocumentRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="ArchieveDocument", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As ArchieveDocumentRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing; the flat ArchieveDocument method assigns a new body straight
        ''' after construction.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Wraps an already filled body; used when a caller drives the low-level ArchieveDocument
        ''' overload directly.
        ''' </summary>
        Public Sub New(ByVal Body As ArchieveDocumentRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class ArchieveDocumentRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public batchID As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodYear As Integer
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public journalPeriodMonth As Integer
        
        ''' <summary>
        ''' The serializer fills batchID, journalPeriodYear and journalPeriodMonth in Order 0, 1, 2
        ''' after this runs.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Values are stored with no range checks, so a month of 0 or 13 is sent as given. A
        ''' Nothing batchID is omitted because of EmitDefaultValue false. Both integers are always
        ''' written, so a year of 0 still appears as 0 on the wire.
        ''' </summary>
        Public Sub New(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer)
            MyBase.New
            Me.batchID = batchID
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply message for the archive operation. The ArchieveDocumentResponse element carried by
    ''' Body is the entire SOAP body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class ArchieveDocumentResponse
        
        ''' <summary>
        ''' Order 0 on the only body member; the element name here differs from the request's name,
        ''' which is ArchieveDocument.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="ArchieveDocumentResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As ArchieveDocumentResponseBody
        
        ''' <summary>
        ''' Serializer entry point; Body is filled from the reply after construction.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Lets a caller or test build a reply object around an existing body.
        ''' </summary>
        Public Sub New(ByVal Body As ArchieveDocumentResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class ArchieveDocumentResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public ArchieveDocumentResult As Boolean
        
        ''' <summary>
        ''' Body of the archive reply. It holds only a Boolean, so a False outcome comes with no
        ''' reason text.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the flag as given; the flat ArchieveDocument method returns exactly this field.
        ''' </summary>
        Public Sub New(ArchieveDocumentResult As Boolean)
            MyBase.New
            Me.ArchieveDocumentResult = ArchieveDocumentResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFileFromServerRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFileFromServer", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As GetFileFromServerRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing until the flat GetFileFromServer method assigns one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Wraps a body that carries only FileName. The name is passed through untouched, with no
        ''' path or existence checks on this side.
        ''' </summary>
        Public Sub New(Body As GetFileFromServerRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class GetFileFromServerRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FileName As String
        
        ''' <summary>
        ''' The serializer sets FileName after construction; until then it is Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' If FileName is Nothing, EmitDefaultValue false drops the element, so the service
        ''' receives a body with no FileName child at all.
        ''' </summary>
        Public Sub New(FileName As String)
            MyBase.New
            Me.FileName = FileName
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFileFromServerResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFileFromServerResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As GetFileFromServerResponseBody
        
        ''' <summary>
        ''' Filled by the serializer from the reply; Body is Nothing until then.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Holds the reply body by reference; no copy of the byte array is made.
        ''' </summary>
        Public Sub New(Body As GetFileFromServerResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class GetFileFromServerResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFileFromServerResult As Byte()
        
        ''' <summary>
        ''' The data contract serializer carries the byte array as base64 text. The result is
        ''' omitted from output when it is Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the array reference itself. Later changes to the caller's array are visible
        ''' through this field, because arrays are reference types.
        ''' </summary>
        Public Sub New(GetFileFromServerResult As Byte())
            MyBase.New
            Me.GetFileFromServerResult = GetFileFromServerResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DefterSoapClient
        Inherits System.ServiceModel.ClientBase(Of DefterSoap)
        Implements DefterSoap
        
        ''' <summary>
        ''' Proxy for the DefterSoap contract. Every call goes over the single channel that
        ''' ClientBase holds and opens on first use. This constructor picks the default endpoint for
        ''' the contract from configuration, and ClientBase throws if that cannot be resolved to
        ''' exactly one endpoint.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Chooses an endpoint element by its configuration name, taking the binding and address
        ''' from that entry.
        ''' </summary>
        Public Sub New(endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named configuration entry but sends to remoteAddress, given as a URI string.
        ''' </summary>
        Public Sub New(endpointConfigurationName As String, remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the overload above, but the address is an EndpointAddress object rather than a
        ''' string.
        ''' </summary>
        Public Sub New(endpointConfigurationName As String, remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely from code, with a binding and address, so no endpoint
        ''' configuration is read.
        ''' </summary>
        Public Sub New(binding As System.ServiceModel.Channels.Binding, remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Low-level overload: the message object is sent as given over Channel. EditorBrowsable
        ''' Advanced hides it from the default IntelliSense list, so callers normally see the flat
        ''' overload.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AuthenticateUser(request As AuthenticateUserRequest) As AuthenticateUserResponse Implements DefterSoap.AuthenticateUser
            Return MyBase.Channel.AuthenticateUser(request)
        End Function
        
        ''' <summary>
        ''' padw goes out in the request and is then replaced by the response's padw. The caller's
        ''' variable changes even when the result is False. If the call throws, that assignment is
        ''' never reached and padw keeps its input.
        ''' </summary>
        Public Function AuthenticateUser(userID As String, ByRef padw As String) As Boolean
            Dim inValue As AuthenticateUserRequest = New AuthenticateUserRequest()
            inValue.Body = New AuthenticateUserRequestBody()
            inValue.Body.userID = userID
            inValue.Body.padw = padw
            ' Casting Me to DefterSoap selects the interface member taking a message object, so
            ' the call lands on the forwarding overload above and not on this one.
            Dim retVal As AuthenticateUserResponse = CType(Me,DefterSoap).AuthenticateUser(inValue)
            padw = retVal.Body.padw
            Return retVal.Body.AuthenticateUserResult
        End Function
        
        ''' <summary>
        ''' Low-level form of the second authentication call; forwards the request object unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AuthenticateUserAd(request As AuthenticateUserAdRequest) As AuthenticateUserAdResponse Implements DefterSoap.AuthenticateUserAd
            Return MyBase.Channel.AuthenticateUserAd(request)
        End Function
        
        ''' <summary>
        ''' Same exchange shape as AuthenticateUser, with its own request and response types, so
        ''' padw is likewise overwritten by the service's value.
        ''' </summary>
        Public Function AuthenticateUserAd(userID As String, ByRef padw As String) As Boolean
            Dim inValue As AuthenticateUserAdRequest = New AuthenticateUserAdRequest()
            inValue.Body = New AuthenticateUserAdRequestBody()
            inValue.Body.userID = userID
            inValue.Body.padw = padw
            Dim retVal As AuthenticateUserAdResponse = CType(Me,DefterSoap).AuthenticateUserAd(inValue)
            padw = retVal.Body.padw
            Return retVal.Body.AuthenticateUserAdResult
        End Function
        
        ''' <summary>
        ''' Forwards the proxy-settings message unchanged to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SaveProxy2Service(request As SaveProxy2ServiceRequest) As SaveProxy2ServiceResponse Implements DefterSoap.SaveProxy2Service
            Return MyBase.Channel.SaveProxy2Service(request)
        End Function
        
        ''' <summary>
        ''' All four values are strings, ProxyPort included, so no numeric check happens here. Only
        ''' the Boolean result comes back, and nothing is returned by reference.
        ''' </summary>
        Public Function SaveProxy2Service(ProxyAddress As String, ProxyPort As String, ProxyUser As String, ProxyPad As String) As Boolean
            Dim inValue As SaveProxy2ServiceRequest = New SaveProxy2ServiceRequest()
            inValue.Body = New SaveProxy2ServiceRequestBody()
            inValue.Body.ProxyAddress = ProxyAddress
            inValue.Body.ProxyPort = ProxyPort
            inValue.Body.ProxyUser = ProxyUser
            inValue.Body.ProxyPad = ProxyPad
            Dim retVal As SaveProxy2ServiceResponse = CType(Me,DefterSoap).SaveProxy2Service(inValue)
            Return retVal.Body.SaveProxy2ServiceResult
        End Function
        
        ''' <summary>
        ''' Forwards the time-stamp settings message unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SaveTimeStamp2Service(request As SaveTimeStamp2ServiceRequest) As SaveTimeStamp2ServiceResponse Implements DefterSoap.SaveTimeStamp2Service
            Return MyBase.Channel.SaveTimeStamp2Service(request)
        End Function
        
        ''' <summary>
        ''' Three strings in and a Boolean out. A False result carries no reason text because there
        ''' is no ByRef parameter.
        ''' </summary>
        Public Function SaveTimeStamp2Service(TimeStampAddress As String, TimeStampUser As String, TimeStampPad As String) As Boolean
            Dim inValue As SaveTimeStamp2ServiceRequest = New SaveTimeStamp2ServiceRequest()
            inValue.Body = New SaveTimeStamp2ServiceRequestBody()
            inValue.Body.TimeStampAddress = TimeStampAddress
            inValue.Body.TimeStampUser = TimeStampUser
            inValue.Body.TimeStampPad = TimeStampPad
            Dim retVal As SaveTimeStamp2ServiceResponse = CType(Me,DefterSoap).SaveTimeStamp2Service(inValue)
            Return retVal.Body.SaveTimeStamp2ServiceResult
        End Function
        
        ''' <summary>
        ''' Low-level form; the request carries period, batch and msg fields.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt(request As KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtRequest) As KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResponse Implements DefterSoap.KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt
            Return MyBase.Channel.KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt(request)
        End Function
        
        ''' <summary>
        ''' Unlike the document and archive methods, these three methods take year and month before
        ''' batchID, followed by msg ByRef. Swapping year and month compiles silently because both
        ''' are Integer: passing month 3 into journalPeriodYear sends year 3.
        ''' </summary>
        Public Function KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt(journalPeriodYear As Integer, journalPeriodMonth As Integer, batchID As String, ByRef msg As String) As Boolean
            Dim inValue As KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtRequest = New KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtRequest()
            inValue.Body = New KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtRequestBody()
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            inValue.Body.batchID = batchID
            inValue.Body.msg = msg
            ' msg is sent with its current value. Only after this call returns is it replaced by
            ' the service's msg.
            Dim retVal As KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResponse = CType(Me,DefterSoap).KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt(inValue)
            msg = retVal.Body.msg
            Return retVal.Body.KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEtResult
        End Function
        
        ''' <summary>
        ''' Low-level form of the existence check; forwards unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMi(request As KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiRequest) As KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResponse Implements DefterSoap.KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMi
            Return MyBase.Channel.KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMi(request)
        End Function
        
        ''' <summary>
        ''' Same parameter order and msg handling as the method above; the Boolean comes from this
        ''' operation's own result field.
        ''' </summary>
        Public Function KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMi(journalPeriodYear As Integer, journalPeriodMonth As Integer, batchID As String, ByRef msg As String) As Boolean
            Dim inValue As KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiRequest = New KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiRequest()
            inValue.Body = New KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiRequestBody()
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            inValue.Body.batchID = batchID
            inValue.Body.msg = msg
            Dim retVal As KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResponse = CType(Me,DefterSoap).KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMi(inValue)
            msg = retVal.Body.msg
            Return retVal.Body.KDVyeTabiIsletmenin_VergiDetayHareketleri_VarMiResult
        End Function
        
        ''' <summary>
        ''' Low-level form of the listing call; forwards unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function KDVyeTabiIsletmenin_VergiDetayHareketlerini_Listele(request As KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleRequest) As KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResponse Implements DefterSoap.KDVyeTabiIsletmenin_VergiDetayHareketlerini_Listele
            Return MyBase.Channel.KDVyeTabiIsletmenin_VergiDetayHareketlerini_Listele(request)
        End Function
        
        ''' <summary>
        ''' Returns the service's String result instead of a flag, together with msg. If the reply
        ''' lacks either element, that String reads back as Nothing.
        ''' </summary>
        Public Function KDVyeTabiIsletmenin_VergiDetayHareketlerini_Listele(journalPeriodYear As Integer, journalPeriodMonth As Integer, batchID As String, ByRef msg As String) As String
            Dim inValue As KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleRequest = New KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleRequest()
            inValue.Body = New KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleRequestBody()
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            inValue.Body.batchID = batchID
            inValue.Body.msg = msg
            Dim retVal As KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResponse = CType(Me,DefterSoap).KDVyeTabiIsletmenin_VergiDetayHareketlerini_Listele(inValue)
            msg = retVal.Body.msg
            Return retVal.Body.KDVyeTabiIsletmenin_VergiDetayHareketlerini_ListeleResult
        End Function
        
        ''' <summary>
        ''' Low-level form of the cross-check. The operation still has a response message even
        ''' though the flat overload is a Sub.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CrossCheck_BalanceSheetAndJournalEntries(request As CrossCheck_BalanceSheetAndJournalEntriesRequest) As CrossCheck_BalanceSheetAndJournalEntriesResponse Implements DefterSoap.CrossCheck_BalanceSheetAndJournalEntries
            Return MyBase.Channel.CrossCheck_BalanceSheetAndJournalEntries(request)
        End Function
        
        ''' <summary>
        ''' Returns nothing directly: the outcome reaches the caller only through msg, which is
        ''' overwritten from the response.
        ''' </summary>
        Public Sub CrossCheck_BalanceSheetAndJournalEntries(journalPeriodYear As Integer, journalPeriodMonth As Integer, batchID As String, ByRef msg As String)
            Dim inValue As CrossCheck_BalanceSheetAndJournalEntriesRequest = New CrossCheck_BalanceSheetAndJournalEntriesRequest()
            inValue.Body = New CrossCheck_BalanceSheetAndJournalEntriesRequestBody()
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            inValue.Body.batchID = batchID
            inValue.Body.msg = msg
            Dim retVal As CrossCheck_BalanceSheetAndJournalEntriesResponse = CType(Me,DefterSoap).CrossCheck_BalanceSheetAndJournalEntries(inValue)
            msg = retVal.Body.msg
        End Sub
        
        ''' <summary>
        ''' No message classes here; the Boolean comes straight from the channel call.
        ''' </summary>
        Public Function Validate() As Boolean Implements DefterSoap.Validate
            Return MyBase.Channel.Validate()
        End Function
        
        ''' <summary>
        ''' Same shape as Validate: no arguments, and the result is passed through unchanged.
        ''' </summary>
        Public Function ValidateDateByDate() As Boolean Implements DefterSoap.ValidateDateByDate
            Return MyBase.Channel.ValidateDateByDate()
        End Function
        
        ''' <summary>
        ''' Year and month go directly to the channel with no batchID, unlike the document
        ''' operations.
        ''' </summary>
        Public Function ApproveJournalPeriod(journalPeriodYear As Integer, journalPeriodMonth As Integer) As Boolean Implements DefterSoap.ApproveJournalPeriod
            Return MyBase.Channel.ApproveJournalPeriod(journalPeriodYear, journalPeriodMonth)
        End Function
        
        ''' <summary>
        ''' Counterpart of ApproveJournalPeriod, with the same argument order of year then month.
        ''' </summary>
        Public Function RollbackJournalPeriodApproval(journalPeriodYear As Integer, journalPeriodMonth As Integer) As Boolean Implements DefterSoap.RollbackJournalPeriodApproval
            Return MyBase.Channel.RollbackJournalPeriodApproval(journalPeriodYear, journalPeriodMonth)
        End Function
        
        ''' <summary>
        ''' Low-level form; forwards the request unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CreateJournalDocuments(request As CreateJournalDocumentsRequest) As CreateJournalDocumentsResponse Implements DefterSoap.CreateJournalDocuments
            Return MyBase.Channel.CreateJournalDocuments(request)
        End Function
        
        ''' <summary>
        ''' From here on the order is batchID, then year, then month. The result is a flag only,
        ''' with no message text.
        ''' </summary>
        Public Function CreateJournalDocuments(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer) As Boolean
            Dim inValue As CreateJournalDocumentsRequest = New CreateJournalDocumentsRequest()
            inValue.Body = New CreateJournalDocumentsRequestBody()
            inValue.Body.batchID = batchID
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            Dim retVal As CreateJournalDocumentsResponse = CType(Me,DefterSoap).CreateJournalDocuments(inValue)
            Return retVal.Body.CreateJournalDocumentsResult
        End Function
        
        ''' <summary>
        ''' Low-level form of the single-document ledger call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CreateIndividualLedgerDocument(request As CreateIndividualLedgerDocumentRequest) As CreateIndividualLedgerDocumentResponse Implements DefterSoap.CreateIndividualLedgerDocument
            Return MyBase.Channel.CreateIndividualLedgerDocument(request)
        End Function
        
        ''' <summary>
        ''' Adds documentID and userID to the batch and period. userID comes last here, whereas
        ''' DownloadIndividualBerat places it after msg.
        ''' </summary>
        Public Function CreateIndividualLedgerDocument(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer, documentID As Integer, userID As String) As Boolean
            Dim inValue As CreateIndividualLedgerDocumentRequest = New CreateIndividualLedgerDocumentRequest()
            inValue.Body = New CreateIndividualLedgerDocumentRequestBody()
            inValue.Body.batchID = batchID
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            inValue.Body.documentID = documentID
            inValue.Body.userID = userID
            Dim retVal As CreateIndividualLedgerDocumentResponse = CType(Me,DefterSoap).CreateIndividualLedgerDocument(inValue)
            Return retVal.Body.CreateIndividualLedgerDocumentResult
        End Function
        
        ''' <summary>
        ''' Low-level form; forwards the request unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CreateLedgerDocuments(request As CreateLedgerDocumentsRequest) As CreateLedgerDocumentsResponse Implements DefterSoap.CreateLedgerDocuments
            Return MyBase.Channel.CreateLedgerDocuments(request)
        End Function
        
        ''' <summary>
        ''' Same arguments as CreateJournalDocuments, with a separate request type and result field.
        ''' </summary>
        Public Function CreateLedgerDocuments(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer) As Boolean
            Dim inValue As CreateLedgerDocumentsRequest = New CreateLedgerDocumentsRequest()
            inValue.Body = New CreateLedgerDocumentsRequestBody()
            inValue.Body.batchID = batchID
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            Dim retVal As CreateLedgerDocumentsResponse = CType(Me,DefterSoap).CreateLedgerDocuments(inValue)
            Return retVal.Body.CreateLedgerDocumentsResult
        End Function
        
        ''' <summary>
        ''' Low-level form; forwards the request unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CreateBerat(request As CreateBeratRequest) As CreateBeratResponse Implements DefterSoap.CreateBerat
            Return MyBase.Channel.CreateBerat(request)
        End Function
        
        ''' <summary>
        ''' useTimeStamp is sent as a Boolean field, and scPin is forwarded unchanged in the body. A
        ''' False result comes with no message text.
        ''' </summary>
        Public Function CreateBerat(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer, useTimeStamp As Boolean, scPin As String) As Boolean
            Dim inValue As CreateBeratRequest = New CreateBeratRequest()
            inValue.Body = New CreateBeratRequestBody()
            inValue.Body.batchID = batchID
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            inValue.Body.useTimeStamp = useTimeStamp
            inValue.Body.scPin = scPin
            Dim retVal As CreateBeratResponse = CType(Me,DefterSoap).CreateBerat(inValue)
            Return retVal.Body.CreateBeratResult
        End Function
        
        ''' <summary>
        ''' Low-level form of the upload call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadBerat(request As UploadBeratRequest) As UploadBeratResponse Implements DefterSoap.UploadBerat
            Return MyBase.Channel.UploadBerat(request)
        End Function
        
        ''' <summary>
        ''' Batch and period only; no scPin and no msg, so failure is reported just as False.
        ''' </summary>
        Public Function UploadBerat(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer) As Boolean
            Dim inValue As UploadBeratRequest = New UploadBeratRequest()
            inValue.Body = New UploadBeratRequestBody()
            inValue.Body.batchID = batchID
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            Dim retVal As UploadBeratResponse = CType(Me,DefterSoap).UploadBerat(inValue)
            Return retVal.Body.UploadBeratResult
        End Function
        
        ''' <summary>
        ''' Low-level form of the combined upload-and-confirm call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadAndConfirmBerat_Directly(request As UploadAndConfirmBerat_DirectlyRequest) As UploadAndConfirmBerat_DirectlyResponse Implements DefterSoap.UploadAndConfirmBerat_Directly
            Return MyBase.Channel.UploadAndConfirmBerat_Directly(request)
        End Function
        
        ''' <summary>
        ''' Takes scPin and returns text through msg. msg is sent out first and replaced after the
        ''' reply arrives.
        ''' </summary>
        Public Function UploadAndConfirmBerat_Directly(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer, scPin As String, ByRef msg As String) As Boolean
            Dim inValue As UploadAndConfirmBerat_DirectlyRequest = New UploadAndConfirmBerat_DirectlyRequest()
            inValue.Body = New UploadAndConfirmBerat_DirectlyRequestBody()
            inValue.Body.batchID = batchID
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            inValue.Body.scPin = scPin
            inValue.Body.msg = msg
            Dim retVal As UploadAndConfirmBerat_DirectlyResponse = CType(Me,DefterSoap).UploadAndConfirmBerat_Directly(inValue)
            msg = retVal.Body.msg
            Return retVal.Body.UploadAndConfirmBerat_DirectlyResult
        End Function
        
        ''' <summary>
        ''' Low-level form; forwards the request unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadAndDownloadBerat_WithoutConfirmation(request As UploadAndDownloadBerat_WithoutConfirmationRequest) As UploadAndDownloadBerat_WithoutConfirmationResponse Implements DefterSoap.UploadAndDownloadBerat_WithoutConfirmation
            Return MyBase.Channel.UploadAndDownloadBerat_WithoutConfirmation(request)
        End Function
        
        ''' <summary>
        ''' Same arguments and msg handling as the method above, with its own request and response
        ''' types.
        ''' </summary>
        Public Function UploadAndDownloadBerat_WithoutConfirmation(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer, scPin As String, ByRef msg As String) As Boolean
            Dim inValue As UploadAndDownloadBerat_WithoutConfirmationRequest = New UploadAndDownloadBerat_WithoutConfirmationRequest()
            inValue.Body = New UploadAndDownloadBerat_WithoutConfirmationRequestBody()
            inValue.Body.batchID = batchID
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            inValue.Body.scPin = scPin
            inValue.Body.msg = msg
            Dim retVal As UploadAndDownloadBerat_WithoutConfirmationResponse = CType(Me,DefterSoap).UploadAndDownloadBerat_WithoutConfirmation(inValue)
            msg = retVal.Body.msg
            Return retVal.Body.UploadAndDownloadBerat_WithoutConfirmationResult
        End Function
        
        ''' <summary>
        ''' Low-level form of the batch download call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DownloadBerat(request As DownloadBeratRequest) As DownloadBeratResponse Implements DefterSoap.DownloadBerat
            Return MyBase.Channel.DownloadBerat(request)
        End Function
        
        ''' <summary>
        ''' Same parameter list as the two upload methods above; msg is overwritten only if the call
        ''' returns normally.
        ''' </summary>
        Public Function DownloadBerat(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer, scPin As String, ByRef msg As String) As Boolean
            Dim inValue As DownloadBeratRequest = New DownloadBeratRequest()
            inValue.Body = New DownloadBeratRequestBody()
            inValue.Body.batchID = batchID
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            inValue.Body.scPin = scPin
            inValue.Body.msg = msg
            Dim retVal As DownloadBeratResponse = CType(Me,DefterSoap).DownloadBerat(inValue)
            msg = retVal.Body.msg
            Return retVal.Body.DownloadBeratResult
        End Function
        
        ''' <summary>
        ''' Low-level form; its response type is the unwrapped message declared at the top of this
        ''' namespace.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DownloadIndividualBerat(request As DownloadIndividualBeratRequest) As DownloadIndividualBeratResponse Implements DefterSoap.DownloadIndividualBerat
            Return MyBase.Channel.DownloadIndividualBerat(request)
        End Function
        
        ''' <summary>
        ''' The parameter list puts ByRef msg before userID, so positional callers pass the message
        ''' variable sixth and userID last. The flag and msg are both read from
        ''' DownloadIndividualBeratResponseBody.
        ''' </summary>
        Public Function DownloadIndividualBerat(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer, documentID As Integer, scPin As String, ByRef msg As String, userID As String) As Boolean
            Dim inValue As DownloadIndividualBeratRequest = New DownloadIndividualBeratRequest()
            inValue.Body = New DownloadIndividualBeratRequestBody()
            inValue.Body.batchID = batchID
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            inValue.Body.documentID = documentID
            inValue.Body.scPin = scPin
            inValue.Body.msg = msg
            inValue.Body.userID = userID
            Dim retVal As DownloadIndividualBeratResponse = CType(Me,DefterSoap).DownloadIndividualBerat(inValue)
            msg = retVal.Body.msg
            Return retVal.Body.DownloadIndividualBeratResult
        End Function
        
        ''' <summary>
        ''' Low-level form; the request is the unwrapped ArchieveDocumentRequest declared above.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ArchieveDocument(request As ArchieveDocumentRequest) As ArchieveDocumentResponse Implements DefterSoap.ArchieveDocument
            Return MyBase.Channel.ArchieveDocument(request)
        End Function
        
        ''' <summary>
        ''' Fills the request body declared above, which keeps batchID, year and month at Order 0 to
        ''' 2. The reply gives only ArchieveDocumentResult.
        ''' </summary>
        Public Function ArchieveDocument(batchID As String, journalPeriodYear As Integer, journalPeriodMonth As Integer) As Boolean
            Dim inValue As ArchieveDocumentRequest = New ArchieveDocumentRequest()
            inValue.Body = New ArchieveDocumentRequestBody()
            inValue.Body.batchID = batchID
            inValue.Body.journalPeriodYear = journalPeriodYear
            inValue.Body.journalPeriodMonth = journalPeriodMonth
            Dim retVal As ArchieveDocumentResponse = CType(Me,DefterSoap).ArchieveDocument(inValue)
            Return retVal.Body.ArchieveDocumentResult
        End Function
        
        ''' <summary>
        ''' Implements DefterSoap.GetFileFromServer under a different method name. The name
        ''' GetFileFromServer on this class therefore refers only to the flat overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function eBookService_DefterSoap_GetFileFromServer(request As GetFileFromServerRequest) As GetFileFromServerResponse Implements DefterSoap.GetFileFromServer
            Return MyBase.Channel.GetFileFromServer(request)
        End Function
        
        ''' <summary>
        ''' Returns the raw bytes from the reply. Because of EmitDefaultValue false on the result,
        ''' an absent result element yields Nothing, not an empty array.
        ''' </summary>
        Public Function GetFileFromServer(FileName As String) As Byte()
            Dim inValue As GetFileFromServerRequest = New GetFileFromServerRequest()
            inValue.Body = New GetFileFromServerRequestBody()
            inValue.Body.FileName = FileName
            ' The interface cast is the only way this overload reaches the low-level method, since
            ' the class member that implements it has a different name.
            Dim retVal As GetFileFromServerResponse = CType(Me,DefterSoap).GetFileFromServer(inValue)
            Return retVal.Body.GetFileFromServerResult
        End Function
    End Class
End Namespace
