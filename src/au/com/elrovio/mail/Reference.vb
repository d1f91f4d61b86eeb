Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace au.com.elrovio.mail
    
    ''' <summary>
    ''' A SOAP client for a remote service with four operations: InsertRFTag, IsWebServiceUp,
    ''' SyncARGT and QueryRFTag. Each operation has a blocking method built on Invoke and a pair of
    ''' Async methods built on InvokeAsync. When an async call finishes, a private callback wraps
    ''' the raw results in a typed EventArgs and raises the matching Completed event. BaleTags,
    ''' BaleTag, SyncBales and SyncBale are the message bodies that XmlSerializer writes and reads
    ''' in the wrapped literal style. The client's instances share the address and a flag that
    ''' decides whether changing the address turns off default credentials.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RFIDIntegration_Binding", [Namespace]:="urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration")>  _
    Public Class RFIDIntegration
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback handed to InvokeAsync for InsertRFTag. It stays Nothing until the first
        ''' InsertRFTagAsync call on this instance creates it.
        ''' </summary>
        Private InsertRFTagOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached callback for IsWebServiceUp, created lazily in the same way as the InsertRFTag
        ''' one.
        ''' </summary>
        Private IsWebServiceUpOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached callback for SyncARGT, created on the first SyncARGTAsync call.
        ''' </summary>
        Private SyncARGTOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached callback for QueryRFTag, created on the first QueryRFTagAsync call.
        ''' </summary>
        Private QueryRFTagOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Once True, the Url setter no longer touches UseDefaultCredentials. It starts True when
        ''' the first address is non-local, and it is set again by any assignment through the
        ''' shadowed UseDefaultCredentials property.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The starting address comes from application settings. Assigning through Me.Url runs the
        ''' shadowed setter below, not the base one, so the credential rule applies even to this
        ''' first assignment.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.ZalbeLio.My.MySettings.Default.ZalbeLio_au_com_elrovio_mail_RFIDIntegration
            ' For example, a localhost address on port 8080 counts as local because the port is
            ' 1024 or more. A localhost address with no port uses the scheme default, such as 80
            ' for http, so it counts as non-local and takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Setting the shadowed property marks the credentials as explicit. The next line
                ' must therefore run after it to clear the flag, or a later switch to a remote
                ' address would keep sending default credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local address the flag is set, so later Url changes never alter the
                ' credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base property without overriding it. The credential logic therefore
        ''' runs only when the address is set through a reference typed as RFIDIntegration; a
        ''' reference typed as the base class sets MyBase.Url directly.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The old address is tested before the assignment below, so this order matters.
                ' Default credentials are dropped only when moving from a local address to a
                ' non-local one and nobody set them explicitly. This keeps the Windows identity
                ' sent to a local service from being sent on to a remote host.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' As an example, moving from a localhost address on port 8080 to a remote host
                    ' while the flag is False turns default credentials off. Moving the other way,
                    ' from remote to local, leaves them as they are.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like Url, this is a Shadows member, so only assignments made through this type set the
        ''' explicit flag.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any explicit assignment, even of the current value, stops the Url setter from
                ' resetting credentials afterwards.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers receive InsertRFTagCompletedEventArgs, whose Result and baleTag properties give
        ''' the service's reply.
        ''' </summary>
        Public Event InsertRFTagCompleted As InsertRFTagCompletedEventHandler
        
        ''' <summary>
        ''' Raised when IsWebServiceUpAsync finishes; its args carry only the Boolean Result.
        ''' </summary>
        Public Event IsWebServiceUpCompleted As IsWebServiceUpCompletedEventHandler
        
        ''' <summary>
        ''' Raised when SyncARGTAsync finishes; its args carry Result and the returned SyncBales.
        ''' </summary>
        Public Event SyncARGTCompleted As SyncARGTCompletedEventHandler
        
        ''' <summary>
        ''' Raised when QueryRFTagAsync finishes; its args carry Result and the returned BaleTags.
        ''' </summary>
        Public Event QueryRFTagCompleted As QueryRFTagCompletedEventHandler
        
        ''' <summary>
        ''' The attribute fixes the SOAPAction, the request and response namespaces, and the wrapped
        ''' literal style. The request is one InsertRFTag element holding baleTag. Because baleTag
        ''' is ByRef, the InsertRFTag_Result response carries both return_value and an updated
        ''' baleTag.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration:InsertRFTag", RequestNamespace:="urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration", ResponseElementName:="InsertRFTag_Result", ResponseNamespace:="urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertRFTag(ByRef baleTag As BaleTags) As <System.Xml.Serialization.XmlElementAttribute("return_value")> Boolean
            ' Invoke finds this method by the name given and serialises the array by position
            ' against its parameters. The string and the array order must stay in step with the
            ' method signature.
            Dim results() As Object = Me.Invoke("InsertRFTag", New Object() {baleTag})
            ' results(0) holds return_value and results(1) the BaleTags the service sends back.
            ' The caller's variable is replaced by that returned object.
            baleTag = CType(results(1),BaleTags)
            ' CType unboxes return_value, which is the first element of the array that Invoke
            ' returns.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. Completion events from calls made this way therefore cannot
        ''' be told apart by their UserState.
        ''' </summary>
        Public Overloads Sub InsertRFTagAsync(ByVal baleTag As BaleTags)
            Me.InsertRFTagAsync(baleTag, Nothing)
        End Sub
        
        Public Overloads Sub InsertRFTagAsync(ByVal baleTag As BaleTags, ByVal userState As Object)
            ' The callback delegate is created on first use and reused for every later call.
            If (Me.InsertRFTagOperationCompleted Is Nothing) Then
                Me.InsertRFTagOperationCompleted = AddressOf Me.OnInsertRFTagOperationCompleted
            End If
            ' The async form takes the tag by value, so the caller's object is not replaced. The
            ' returned tag is only available from the event's baleTag property.
            Me.InvokeAsync("InsertRFTag", New Object() {baleTag}, Me.InsertRFTagOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' InvokeAsync runs this callback once the reply or an error arrives. It turns the untyped
        ''' argument into the typed event for subscribers.
        ''' </summary>
        Private Sub OnInsertRFTagOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the outcome of the call, including any error, is dropped.
            If (Not (Me.InsertRFTagCompletedEvent) Is Nothing) Then
                ' The base class always hands this callback an InvokeCompletedEventArgs, so the
                ' cast matches what InvokeAsync supplies.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed on in the service's order, return_value then baleTag. Error,
                ' Cancelled and UserState are copied unchanged so handlers can check them before
                ' reading Result.
                RaiseEvent InsertRFTagCompleted(Me, New InsertRFTagCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The response element IsWebServiceUp_Result holds only return_value. The results array
        ''' therefore has a single element, read at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration:IsWebServiceUp", RequestNamespace:="urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration", ResponseElementName:="IsWebServiceUp_Result", ResponseNamespace:="urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsWebServiceUp() As <System.Xml.Serialization.XmlElementAttribute("return_value")> Boolean
            ' Takes no parameters. A transport or SOAP failure surfaces as an exception from
            ' Invoke, not as False, so callers probing availability need to catch it.
            Dim results() As Object = Me.Invoke("IsWebServiceUp", New Object(-1) {})
            ' The Boolean returned here is the service's own return_value, passed through
            ' unchanged.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Same as the overload below, with userState set to Nothing.
        ''' </summary>
        Public Overloads Sub IsWebServiceUpAsync()
            Me.IsWebServiceUpAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the same lazy delegate setup as InsertRFTagAsync; there is simply no request
        ''' data to send.
        ''' </summary>
        Public Overloads Sub IsWebServiceUpAsync(ByVal userState As Object)
            If (Me.IsWebServiceUpOperationCompleted Is Nothing) Then
                Me.IsWebServiceUpOperationCompleted = AddressOf Me.OnIsWebServiceUpOperationCompleted
            End If
            ' New Object(-1) {} is a zero-length array, matching a call with no parameters.
            Me.InvokeAsync("IsWebServiceUp", New Object(-1) {}, Me.IsWebServiceUpOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Same pattern as OnInsertRFTagOperationCompleted. The args built here expose only Result.
        ''' </summary>
        Private Sub OnIsWebServiceUpOperationCompleted(ByVal arg As Object)
            If (Not (Me.IsWebServiceUpCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent IsWebServiceUpCompleted(Me, New IsWebServiceUpCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The request wraps deviceCode and then syncBale. Because syncBale is ByRef, the
        ''' SyncARGT_Result response carries return_value and an updated syncBale.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration:SyncARGT", RequestNamespace:="urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration", ResponseElementName:="SyncARGT_Result", ResponseNamespace:="urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SyncARGT(ByVal deviceCode As String, ByRef syncBale As SyncBales) As <System.Xml.Serialization.XmlElementAttribute("return_value")> Boolean
            ' deviceCode must stay first to match the parameter order of the method.
            Dim results() As Object = Me.Invoke("SyncARGT", New Object() {deviceCode, syncBale})
            ' The SyncBales passed in is replaced by the one the service returns.
            syncBale = CType(results(1),SyncBales)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the three-argument overload.
        ''' </summary>
        Public Overloads Sub SyncARGTAsync(ByVal deviceCode As String, ByVal syncBale As SyncBales)
            Me.SyncARGTAsync(deviceCode, syncBale, Nothing)
        End Sub
        
        ''' <summary>
        ''' Both arguments go in the same order as in the blocking call. The returned SyncBales
        ''' reaches the caller only through SyncARGTCompletedEventArgs.syncBale.
        ''' </summary>
        Public Overloads Sub SyncARGTAsync(ByVal deviceCode As String, ByVal syncBale As SyncBales, ByVal userState As Object)
            If (Me.SyncARGTOperationCompleted Is Nothing) Then
                Me.SyncARGTOperationCompleted = AddressOf Me.OnSyncARGTOperationCompleted
            End If
            ' The array order must match the blocking SyncARGT call so that both send the same
            ' message.
            Me.InvokeAsync("SyncARGT", New Object() {deviceCode, syncBale}, Me.SyncARGTOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base class's completion argument into SyncARGTCompletedEventArgs, but only
        ''' when a handler is attached.
        ''' </summary>
        Private Sub OnSyncARGTOperationCompleted(ByVal arg As Object)
            If (Not (Me.SyncARGTCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SyncARGTCompleted(Me, New SyncARGTCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The message shape is the same as InsertRFTag; only the SOAPAction and the element names
        ''' differ, so both take and return BaleTags.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration:QueryRFTag", RequestNamespace:="urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration", ResponseElementName:="QueryRFTag_Result", ResponseNamespace:="urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryRFTag(ByRef baleTag As BaleTags) As <System.Xml.Serialization.XmlElementAttribute("return_value")> Boolean
            ' The whole BaleTags object is sent as the query, subject to the DefaultValue
            ' omissions declared on BaleTag's properties.
            Dim results() As Object = Me.Invoke("QueryRFTag", New Object() {baleTag})
            ' As in InsertRFTag, the caller's tag is replaced by the service's reply.
            baleTag = CType(results(1),BaleTags)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the two-argument overload.
        ''' </summary>
        Public Overloads Sub QueryRFTagAsync(ByVal baleTag As BaleTags)
            Me.QueryRFTagAsync(baleTag, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the callback on first use, then starts the call without blocking the caller.
        ''' </summary>
        Public Overloads Sub QueryRFTagAsync(ByVal baleTag As BaleTags, ByVal userState As Object)
            If (Me.QueryRFTagOperationCompleted Is Nothing) Then
                Me.QueryRFTagOperationCompleted = AddressOf Me.OnQueryRFTagOperationCompleted
            End If
            Me.InvokeAsync("QueryRFTag", New Object() {baleTag}, Me.QueryRFTagOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds QueryRFTagCompletedEventArgs from the raw result, but only when a handler is
        ''' attached.
        ''' </summary>
        Private Sub OnQueryRFTagOperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryRFTagCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QueryRFTagCompleted(Me, New QueryRFTagCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes straight through to the base class. It is declared here so the method appears on
        ''' this type with the same signature.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancellation is matched by userState, so only calls started with that same object
            ' are cancelled. Concurrent calls need distinct state objects to be told apart.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for an absolute URI whose host text is localhost, in any letter case,
        ''' and whose port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A Nothing address counts as non-local without building a Uri, so the setter can
                ' test an address that was never set.
                Return false
            End If
            ' A string that is not an absolute URI makes this constructor throw UriFormatException
            ' rather than return False. That includes the address read from settings in the class
            ' constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Body type for InsertRFTag and QueryRFTag: one BaleTag child plus any text content, in the
    ''' BaleTag namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:microsoft-dynamics-nav/xmlports/BaleTag")>  _
    Public Class BaleTags
        
        ''' <summary>
        ''' The single record carried by the message. When it is Nothing, XmlSerializer writes no
        ''' BaleTag element.
        ''' </summary>
        Private baleTagField As BaleTag
        
        Private textField() As String
        
        ''' <summary>
        ''' Maps to the BaleTag child element by property name.
        ''' </summary>
        Public Property BaleTag() As BaleTag
            Get
                Return Me.baleTagField
            End Get
            Set
                Me.baleTagField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Holds any character content of the element alongside the child tag.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Text() As String()
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A flat record of one tag. XmlSerializer writes each public property as a child element named
    ''' after it, and string properties left as Nothing are omitted from the message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:microsoft-dynamics-nav/xmlports/BaleTag")>  _
    Public Class BaleTag
        
        Private rFIDNoField As String
        
        Private siteField As String
        
        ''' <summary>
        ''' Sent as an xs:long. The DefaultValue on BatchID decides whether it is written at all.
        ''' </summary>
        Private batchIDField As Long
        
        Private deviceCodeField As String
        
        ''' <summary>
        ''' Serialised as xs:dateTime. The Date's Kind controls whether a time-zone offset or a Z is
        ''' written.
        ''' </summary>
        Private dateTimeField As Date
        
        ''' <summary>
        ''' Decimal keeps the coordinate's digits exactly when written as xs:decimal, with no
        ''' rounding from binary floating point.
        ''' </summary>
        Private gPSLatitudeField As Decimal
        
        Private gPSLongitudeField As Decimal
        
        Private directionField As String
        
        Private tagNoField As String
        
        Private lotNoField As String
        
        ''' <summary>
        ''' Boolean default False, which is also the value its DefaultValue attribute treats as
        ''' absent.
        ''' </summary>
        Private inactiveField As Boolean
        
        Private subareaNoField As String
        
        Private groupNoField As String
        
        Private baleNoField As String
        
        Private aRGTStatusField As String
        
        Private aRGTLevelField As String
        
        Private seasonField As String
        
        Private growerNoField As String
        
        Private growerNameField As String
        
        Private paddockField As String
        
        Private regoNoField As String
        
        ''' <summary>
        ''' Maps one-to-one to the RFIDNo element; no validation or trimming is applied.
        ''' </summary>
        Public Property RFIDNo() As String
            Get
                Return Me.rFIDNoField
            End Get
            Set
                Me.rFIDNoField = value
            End Set
        End Property
        
        Public Property Site() As String
            Get
                Return Me.siteField
            End Get
            Set
                Me.siteField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer omits an element whose value equals its DefaultValue, so a BatchID of 0 is
        ''' not sent at all.
        ''' </summary>
        <System.ComponentModel.DefaultValueAttribute(GetType(Long),"0")>  _
        Public Property BatchID() As Long
            Get
                Return Me.batchIDField
            End Get
            Set
                Me.batchIDField = value
            End Set
        End Property
        
        Public Property DeviceCode() As String
            Get
                Return Me.deviceCodeField
            End Get
            Set
                Me.deviceCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A DateTime left at its default 0001-01-01T00:00:00 is omitted from the message.
        ''' </summary>
        <System.ComponentModel.DefaultValueAttribute(GetType(Date),"0001-01-01T00:00:00")>  _
        Public Property DateTime() As Date
            Get
                ' Returns the stored value as is, including the 0001-01-01 default that causes the
                ' element to be left out.
                Return Me.dateTimeField
            End Get
            Set
                Me.dateTimeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A latitude of exactly 0 is omitted, so it cannot be told apart from an unset one. The
        ''' same holds for GPSLongitude.
        ''' </summary>
        <System.ComponentModel.DefaultValueAttribute(GetType(Decimal),"0")>  _
        Public Property GPSLatitude() As Decimal
            Get
                Return Me.gPSLatitudeField
            End Get
            Set
                Me.gPSLatitudeField = value
            End Set
        End Property
        
        <System.ComponentModel.DefaultValueAttribute(GetType(Decimal),"0")>  _
        Public Property GPSLongitude() As Decimal
            Get
                Return Me.gPSLongitudeField
            End Get
            Set
                Me.gPSLongitudeField = value
            End Set
        End Property
        
        Public Property Direction() As String
            Get
                Return Me.directionField
            End Get
            Set
                Me.directionField = value
            End Set
        End Property
        
        Public Property TagNo() As String
            Get
                Return Me.tagNoField
            End Get
            Set
                Me.tagNoField = value
            End Set
        End Property
        
        Public Property LotNo() As String
            Get
                Return Me.lotNoField
            End Get
            Set
                Me.lotNoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Inactive is written only when True; False is left out of the message.
        ''' </summary>
        <System.ComponentModel.DefaultValueAttribute(false)>  _
        Public Property Inactive() As Boolean
            Get
                ' Returns False for a new instance, which serialises as an absent Inactive
                ' element.
                Return Me.inactiveField
            End Get
            Set
                Me.inactiveField = value
            End Set
        End Property
        
        Public Property SubareaNo() As String
            Get
                Return Me.subareaNoField
            End Get
            Set
                Me.subareaNoField = value
            End Set
        End Property
        
        Public Property GroupNo() As String
            Get
                Return Me.groupNoField
            End Get
            Set
                Me.groupNoField = value
            End Set
        End Property
        
        Public Property BaleNo() As String
            Get
                Return Me.baleNoField
            End Get
            Set
                Me.baleNoField = value
            End Set
        End Property
        
        Public Property ARGTStatus() As String
            Get
                Return Me.aRGTStatusField
            End Get
            Set
                Me.aRGTStatusField = value
            End Set
        End Property
        
        Public Property ARGTLevel() As String
            Get
                Return Me.aRGTLevelField
            End Get
            Set
                Me.aRGTLevelField = value
            End Set
        End Property
        
        Public Property Season() As String
            Get
                Return Me.seasonField
            End Get
            Set
                Me.seasonField = value
            End Set
        End Property
        
        Public Property GrowerNo() As String
            Get
                Return Me.growerNoField
            End Get
            Set
                Me.growerNoField = value
            End Set
        End Property
        
        Public Property GrowerName() As String
            Get
                Return Me.growerNameField
            End Get
            Set
                Me.growerNameField = value
            End Set
        End Property
        
        Public Property Paddock() As String
            Get
                Return Me.paddockField
            End Get
            Set
                Me.paddockField = value
            End Set
        End Property
        
        Public Property RegoNo() As String
            Get
                Return Me.regoNoField
            End Get
            Set
                Me.regoNoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One record inside SyncBales. It has some of the same property names as BaleTag but sits in
    ''' the SyncBale namespace, so the two types are not interchangeable in messages.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:microsoft-dynamics-nav/xmlports/SyncBale")>  _
    Public Class SyncBale
        
        Private rFIDNoField As String
        
        Private siteField As String
        
        Private tagNoField As String
        
        Private lotNoField As String
        
        ''' <summary>
        ''' The initialiser gives the same value a Boolean already has by default, so new instances
        ''' start False either way.
        ''' </summary>
        Private inactiveField As Boolean = false
        
        Private aRGTStatusField As String
        
        Private aRGTLevelField As String
        
        Private regoNoField As String
        
        ''' <summary>
        ''' String properties left as Nothing are omitted when serialised, as in BaleTag.
        ''' </summary>
        Public Property RFIDNo() As String
            Get
                Return Me.rFIDNoField
            End Get
            Set
                Me.rFIDNoField = value
            End Set
        End Property
        
        Public Property Site() As String
            Get
                Return Me.siteField
            End Get
            Set
                Me.siteField = value
            End Set
        End Property
        
        Public Property TagNo() As String
            Get
                Return Me.tagNoField
            End Get
            Set
                Me.tagNoField = value
            End Set
        End Property
        
        Public Property LotNo() As String
            Get
                Return Me.lotNoField
            End Get
            Set
                Me.lotNoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike BaleTag, this Inactive has no DefaultValue, so it is always serialised, False
        ''' included.
        ''' </summary>
        Public Property Inactive() As Boolean
            Get
                Return Me.inactiveField
            End Get
            Set
                Me.inactiveField = value
            End Set
        End Property
        
        Public Property ARGTStatus() As String
            Get
                Return Me.aRGTStatusField
            End Get
            Set
                Me.aRGTStatusField = value
            End Set
        End Property
        
        Public Property ARGTLevel() As String
            Get
                Return Me.aRGTLevelField
            End Get
            Set
                Me.aRGTLevelField = value
            End Set
        End Property
        
        Public Property RegoNo() As String
            Get
                Return Me.regoNoField
            End Get
            Set
                Me.regoNoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Body type for SyncARGT: zero or more SyncBale children plus any text content, in the
    ''' SyncBale namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:microsoft-dynamics-nav/xmlports/SyncBale")>  _
    Public Class SyncBales
        
        ''' <summary>
        ''' An array exposed directly by its property. Adding a record means assigning a new, longer
        ''' array; the stored one cannot grow.
        ''' </summary>
        Private syncBaleField() As SyncBale
        
        ''' <summary>
        ''' Receives mixed text content found between the child elements when a reply is read.
        ''' </summary>
        Private textField() As String
        
        ''' <summary>
        ''' Each item becomes a repeated SyncBale element directly inside SyncBales, with no wrapper
        ''' element. A Nothing or empty array writes no SyncBale elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SyncBale")>  _
        Public Property SyncBale() As SyncBale()
            Get
                Return Me.syncBaleField
            End Get
            Set
                Me.syncBaleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Holds any character content of the element alongside the SyncBale children.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Text() As String()
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Typed completion data for InsertRFTagAsync, built only by OnInsertRFTagOperationCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InsertRFTagCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' results(0) holds return_value and results(1) the returned record, in the same order the
        ''' blocking method reads them.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can create these args. The base class stores the
        ''' error, the cancellation flag and the user state.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is kept as the reference received, not copied.
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Reading Result or baleTag throws when the call failed or was cancelled, so check
                ' Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        ''' <summary>
        ''' Returns the service's copy of the tag, not the object passed to InsertRFTagAsync.
        ''' </summary>
        Public ReadOnly Property baleTag() As BaleTags
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),BaleTags)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed completion data for IsWebServiceUpAsync, with only a Boolean Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsWebServiceUpCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds a single element, return_value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws when the call failed or was cancelled, as in the other completed args.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed completion data for SyncARGTAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SyncARGTCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' results(0) holds return_value and results(1) the returned SyncBales.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        ''' <summary>
        ''' Returns the SyncBales from the reply, separate from the object the caller passed in.
        ''' </summary>
        Public ReadOnly Property syncBale() As SyncBales
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),SyncBales)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed completion data for QueryRFTagAsync, with the same layout as the InsertRFTag args.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryRFTagCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds return_value at index 0 and the returned BaleTags at index 1.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        ''' <summary>
        ''' Returns the BaleTags from the reply, after the same error and cancellation check as
        ''' Result.
        ''' </summary>
        Public ReadOnly Property baleTag() As BaleTags
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),BaleTags)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for InsertRFTagCompleted. The client passes itself as sender.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub InsertRFTagCompletedEventHandler(ByVal sender As Object, ByVal e As InsertRFTagCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for IsWebServiceUpCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub IsWebServiceUpCompletedEventHandler(ByVal sender As Object, ByVal e As IsWebServiceUpCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for SyncARGTCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub SyncARGTCompletedEventHandler(ByVal sender As Object, ByVal e As SyncARGTCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for QueryRFTagCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub QueryRFTagCompletedEventHandler(ByVal sender As Object, ByVal e As QueryRFTagCompletedEventArgs)
    
End Namespace
