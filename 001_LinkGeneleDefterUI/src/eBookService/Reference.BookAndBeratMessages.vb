' Defines the SOAP message shapes for a set of service operations on journal documents, ledger
' documents and Berat records. Each operation uses up to two kinds of class. A request or response
' wrapper is an unwrapped message contract, which puts a single Body member straight into the SOAP
' body under an element named for the operation. A body class is a data contract whose public
' fields become ordered child elements of that element. A caller builds a body, passes it to the
' wrapper's constructor and sends the wrapper; a reply is read back the same way through Body and
' then the result field. None of the classes check their values, so any year, month, identifier or
' Nothing string goes onto the wire as given.
Option Strict On
Option Explicit On


Namespace eBookService
    
    ''' <summary>
    ''' Carries the request fields for CreateJournalDocuments: a batch identifier and a period given
    ''' as separate year and month integers. The data contract's namespace matches the namespace on
    ''' the message body members, so the serializer writes and reads these elements under the same
    ''' XML namespace as the operation element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class CreateJournalDocumentsRequestBody
        
        ''' <summary>
        ''' EmitDefaultValue is false, so when batchID is Nothing the element is left out of the XML
        ''' entirely instead of being sent as a nil element. Order 0 makes it the first child
        ''' element, and the serializer writes and expects the elements in Order sequence, so
        ''' changing an Order value changes the wire layout.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public batchID As String
        
        ''' <summary>
        ''' No EmitDefaultValue setting here, so the year is always written, even when it is 0. An
        ''' instance built with the parameterless constructor therefore sends journalPeriodYear as 0
        ''' rather than leaving it out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodYear As Integer
        
        ''' <summary>
        ''' The month is written after the year because of its higher Order. Nothing limits it to 1
        ''' through 12: a value such as 0 or 13 is serialized unchanged.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public journalPeriodMonth As Integer
        
        ''' <summary>
        ''' Leaves batchID as Nothing and both period fields at 0. Sent as is, such a body omits
        ''' batchID and sends 0 for the year and the month.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters follow the same sequence as the Order values, so a call reads in wire
        ''' order. Each value is stored without any check or conversion.
        ''' </summary>
        Public Sub New(ByVal batchID As String, ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer)
            MyBase.New
            Me.batchID = batchID
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply message for CreateJournalDocuments. IsWrapped is false, so there is no extra wrapper
    ''' element around Body, and the element named by the body member is the only child of the SOAP
    ''' body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CreateJournalDocumentsResponse
        
        ''' <summary>
        ''' Name sets the XML element for the reply body; the body's own data contract fields become
        ''' its children. If Name or Namespace no longer matches what the service sends, the body
        ''' cannot be matched on receipt.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateJournalDocumentsResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As CreateJournalDocumentsResponseBody
        
        ''' <summary>
        ''' Leaves Body as Nothing; a caller must assign a body before reading any result through
        ''' it.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the reference it is given, so changes made afterwards to that body object show up
        ''' in the message that is sent.
        ''' </summary>
        Public Sub New(ByVal Body As CreateJournalDocumentsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for CreateIndividualLedgerDocument. IsWrapped is false, so the single Body
    ''' member is the only child of the SOAP body, under the operation-named element set on the
    ''' member.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CreateIndividualLedgerDocumentRequest
        
        ''' <summary>
        ''' The element name set here is the one the receiving side matches. The companion body
        ''' class supplies the child elements in Order sequence.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateIndividualLedgerDocument", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As CreateIndividualLedgerDocumentRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps the given body by reference without checking it for Nothing. A Nothing body gives
        ''' a message with no body content.
        ''' </summary>
        Public Sub New(ByVal Body As CreateIndividualLedgerDocumentRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Adds a document number and a user identifier to the batch and period fields, so a single
    ''' document in a batch can be addressed instead of the whole period.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class CreateIndividualLedgerDocumentRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public batchID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodYear As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public journalPeriodMonth As Integer
        
        ''' <summary>
        ''' documentID has no EmitDefaultValue setting, so it is always sent; a value of 0 goes out
        ''' as 0 and is not treated as absent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public documentID As Integer
        
        ''' <summary>
        ''' userID is the last element (Order 4) and, being a string with EmitDefaultValue false,
        ''' disappears from the XML when it is Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public userID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameter order matches the Order values 0 through 4. For example, New
        ''' CreateIndividualLedgerDocumentRequestBody(Nothing, 0, 0, 7, "u") writes
        ''' journalPeriodYear 0, journalPeriodMonth 0, documentID 7 and userID "u", with no batchID
        ''' element.
        ''' </summary>
        Public Sub New(ByVal batchID As String, ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, ByVal documentID As Integer, ByVal userID As String)
            MyBase.New
            Me.batchID = batchID
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
            Me.documentID = documentID
            Me.userID = userID
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply message for CreateIndividualLedgerDocument, shaped like the other response wrappers:
    ''' one unwrapped Body member under an element whose name ends in Response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CreateIndividualLedgerDocumentResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateIndividualLedgerDocumentResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As CreateIndividualLedgerDocumentResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Holds the given body by reference; the caller reads the outcome as
        ''' Body.CreateIndividualLedgerDocumentResult.
        ''' </summary>
        Public Sub New(ByVal Body As CreateIndividualLedgerDocumentResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' The reply carries a single Boolean and no message text, so a failure on this operation
    ''' reaches the caller only as False.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class CreateIndividualLedgerDocumentResponseBody
        
        ''' <summary>
        ''' No EmitDefaultValue setting, so False is written explicitly. A new instance starts at
        ''' False, so a reply that leaves the element out also reads as False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public CreateIndividualLedgerDocumentResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CreateIndividualLedgerDocumentResult As Boolean)
            MyBase.New
            Me.CreateIndividualLedgerDocumentResult = CreateIndividualLedgerDocumentResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Same three fields, Order values and omission rules as the CreateJournalDocuments request
    ''' body: batchID is dropped when Nothing, and year and month are always sent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class CreateLedgerDocumentsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public batchID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodYear As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public journalPeriodMonth As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores batchID, year and month exactly as given, in wire order.
        ''' </summary>
        Public Sub New(ByVal batchID As String, ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer)
            MyBase.New
            Me.batchID = batchID
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply message for CreateLedgerDocuments; its single Body member is written without an outer
    ''' wrapper element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CreateLedgerDocumentsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateLedgerDocumentsResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As CreateLedgerDocumentsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the body reference as given; nothing here checks it for Nothing.
        ''' </summary>
        Public Sub New(ByVal Body As CreateLedgerDocumentsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for CreateBerat. As an unwrapped message contract it writes the CreateBerat
    ''' element straight into the SOAP body, with CreateBeratRequestBody supplying its children.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CreateBeratRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateBerat", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As CreateBeratRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Takes the body by reference, so the caller can still change its fields until the message
        ''' is sent.
        ''' </summary>
        Public Sub New(ByVal Body As CreateBeratRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Adds a timestamp switch and scPin to the batch and period fields. scPin is held as a plain
    ''' string field, so it appears in the serialized XML whenever it is set.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class CreateBeratRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public batchID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodYear As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public journalPeriodMonth As Integer
        
        ''' <summary>
        ''' useTimeStamp is always serialized; False is sent explicitly and is not left out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public useTimeStamp As Boolean
        
        ''' <summary>
        ''' scPin is dropped from the XML when Nothing, because EmitDefaultValue is false; it
        ''' follows useTimeStamp at Order 4.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public scPin As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Example: New CreateBeratRequestBody("B1", 0, 0, True, Nothing) writes batchID "B1",
        ''' journalPeriodYear 0, journalPeriodMonth 0 and useTimeStamp true, and writes no scPin
        ''' element.
        ''' </summary>
        Public Sub New(ByVal batchID As String, ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, ByVal useTimeStamp As Boolean, ByVal scPin As String)
            MyBase.New
            Me.batchID = batchID
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
            Me.useTimeStamp = useTimeStamp
            Me.scPin = scPin
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply message for CreateBerat; the caller reads the outcome as Body.CreateBeratResult.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CreateBeratResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateBeratResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As CreateBeratResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As CreateBeratResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' The reply carries one Boolean and no explanatory text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class CreateBeratResponseBody
        
        ''' <summary>
        ''' Always written; a fresh instance holds False until a value is set or read from the
        ''' reply.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public CreateBeratResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CreateBeratResult As Boolean)
            MyBase.New
            Me.CreateBeratResult = CreateBeratResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for UploadBerat, holding one unwrapped Body member under the UploadBerat
    ''' element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadBeratRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadBerat", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As UploadBeratRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the body reference unchanged.
        ''' </summary>
        Public Sub New(ByVal Body As UploadBeratRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Only the batch and the period are sent for this operation, with no scPin field. batchID is
    ''' omitted when Nothing; year and month are always present.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class UploadBeratRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public batchID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodYear As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public journalPeriodMonth As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns each argument to the field of the same name, in wire order.
        ''' </summary>
        Public Sub New(ByVal batchID As String, ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer)
            MyBase.New
            Me.batchID = batchID
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply message for UploadBerat, following the same one-member unwrapped layout as the other
    ''' responses.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadBeratResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadBeratResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As UploadBeratResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UploadBeratResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Outcome of UploadBerat as a single Boolean, always serialized.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class UploadBeratResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public UploadBeratResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets the result directly; the parameterless constructor leaves it False.
        ''' </summary>
        Public Sub New(ByVal UploadBeratResult As Boolean)
            MyBase.New
            Me.UploadBeratResult = UploadBeratResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for UploadAndConfirmBerat_Directly; its body element is the operation name
    ''' with no outer wrapper.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadAndConfirmBerat_DirectlyRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadAndConfirmBerat_Directly", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As UploadAndConfirmBerat_DirectlyRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps the given body by reference; no check is made for Nothing.
        ''' </summary>
        Public Sub New(ByVal Body As UploadAndConfirmBerat_DirectlyRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Sends batch, period, scPin and a msg string. Both strings use EmitDefaultValue false, so
    ''' either one is omitted when Nothing while year and month always go out.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class UploadAndConfirmBerat_DirectlyRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public batchID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodYear As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public journalPeriodMonth As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public scPin As String
        
        ''' <summary>
        ''' msg also appears in the matching reply body, so the field can be sent here and a value
        ''' for it read back from the reply.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameters run in the same sequence as Order 0 through 4: batchID, year, month, scPin,
        ''' msg.
        ''' </summary>
        Public Sub New(ByVal batchID As String, ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, ByVal scPin As String, ByVal msg As String)
            MyBase.New
            Me.batchID = batchID
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
            Me.scPin = scPin
            Me.msg = msg
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply body pairing the Boolean outcome with msg. The result is written first (Order 0) and
    ''' is always present; msg follows at Order 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class UploadAndConfirmBerat_DirectlyResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public UploadAndConfirmBerat_DirectlyResult As Boolean
        
        ''' <summary>
        ''' Left out of the XML when Nothing, so a reply without text reads back as Nothing rather
        ''' than an empty string.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the result and the text as given.
        ''' </summary>
        Public Sub New(ByVal UploadAndConfirmBerat_DirectlyResult As Boolean, ByVal msg As String)
            MyBase.New
            Me.UploadAndConfirmBerat_DirectlyResult = UploadAndConfirmBerat_DirectlyResult
            Me.msg = msg
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for UploadAndDownloadBerat_WithoutConfirmation, written as a single
    ''' unwrapped body element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadAndDownloadBerat_WithoutConfirmationRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadAndDownloadBerat_WithoutConfirmation", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As UploadAndDownloadBerat_WithoutConfirmationRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the body reference given.
        ''' </summary>
        Public Sub New(ByVal Body As UploadAndDownloadBerat_WithoutConfirmationRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Same five fields, Order values and omission rules as the UploadAndConfirmBerat_Directly
    ''' request body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class UploadAndDownloadBerat_WithoutConfirmationRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public batchID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodYear As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public journalPeriodMonth As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public scPin As String
        
        ''' <summary>
        ''' The last element; it is present only when msg is not Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies each argument into the matching field in wire order, without validation.
        ''' </summary>
        Public Sub New(ByVal batchID As String, ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, ByVal scPin As String, ByVal msg As String)
            MyBase.New
            Me.batchID = batchID
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
            Me.scPin = scPin
            Me.msg = msg
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply message for UploadAndDownloadBerat_WithoutConfirmation, with one Body member under an
    ''' element whose name ends in Response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadAndDownloadBerat_WithoutConfirmationResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadAndDownloadBerat_WithoutConfirmationResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As UploadAndDownloadBerat_WithoutConfirmationResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UploadAndDownloadBerat_WithoutConfirmationResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Boolean outcome plus optional msg, laid out like the other replies that carry text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class UploadAndDownloadBerat_WithoutConfirmationResponseBody
        
        ''' <summary>
        ''' Always serialized, so False is sent explicitly.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public UploadAndDownloadBerat_WithoutConfirmationResult As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets the result and msg directly from the arguments.
        ''' </summary>
        Public Sub New(ByVal UploadAndDownloadBerat_WithoutConfirmationResult As Boolean, ByVal msg As String)
            MyBase.New
            Me.UploadAndDownloadBerat_WithoutConfirmationResult = UploadAndDownloadBerat_WithoutConfirmationResult
            Me.msg = msg
        End Sub
    End Class
    
    ''' <summary>
    ''' Request body for DownloadBerat with batch, period, scPin and msg, using the same Order and
    ''' omission rules as the other request bodies that include scPin and msg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class DownloadBeratRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public batchID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodYear As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public journalPeriodMonth As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public scPin As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments map one to one onto the fields in wire order.
        ''' </summary>
        Public Sub New(ByVal batchID As String, ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, ByVal scPin As String, ByVal msg As String)
            MyBase.New
            Me.batchID = batchID
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
            Me.scPin = scPin
            Me.msg = msg
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply message for DownloadBerat; the outcome is read through Body.DownloadBeratResult and
    ''' Body.msg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DownloadBeratResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DownloadBeratResponse", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As DownloadBeratResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DownloadBeratResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Boolean outcome always written first, then msg only when it is not Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class DownloadBeratResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public DownloadBeratResult As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores both values without checking them.
        ''' </summary>
        Public Sub New(ByVal DownloadBeratResult As Boolean, ByVal msg As String)
            MyBase.New
            Me.DownloadBeratResult = DownloadBeratResult
            Me.msg = msg
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for DownloadIndividualBerat, addressing one document by number and written
    ''' as a single unwrapped body element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DownloadIndividualBeratRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DownloadIndividualBerat", Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Body As DownloadIndividualBeratRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DownloadIndividualBeratRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Has the most fields of any request body here: batch, period, documentID, scPin, msg and
    ''' userID, in Order 0 through 6.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class DownloadIndividualBeratRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public batchID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public journalPeriodYear As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public journalPeriodMonth As Integer
        
        ''' <summary>
        ''' Always sent, including 0, because it is an Integer with the default emit behaviour.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public documentID As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public scPin As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public msg As String
        
        ''' <summary>
        ''' Last element at Order 6; omitted when Nothing, like the other string fields.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public userID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameter order follows Order 0 through 6. For example, passing Nothing for scPin, msg
        ''' and userID gives XML with only batchID, journalPeriodYear, journalPeriodMonth and
        ''' documentID, in that order.
        ''' </summary>
        Public Sub New(ByVal batchID As String, ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, ByVal documentID As Integer, ByVal scPin As String, ByVal msg As String, ByVal userID As String)
            MyBase.New
            Me.batchID = batchID
            Me.journalPeriodYear = journalPeriodYear
            Me.journalPeriodMonth = journalPeriodMonth
            Me.documentID = documentID
            Me.scPin = scPin
            Me.msg = msg
            Me.userID = userID
        End Sub
    End Class
    
End Namespace
