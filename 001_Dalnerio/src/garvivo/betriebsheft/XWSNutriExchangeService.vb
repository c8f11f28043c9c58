' Exposes every operation of one SOAP endpoint in two forms: a blocking function, and an
' event-based asynchronous pair built on SoapHttpClientProtocol. A blocking call puts its
' arguments into an object array in signature order, hands the array to Invoke under the
' operation's name, and casts the first element of the returned array to the declared type. The
' asynchronous path sends the same name and array through InvokeAsync. InvokeAsync later calls a
' cached per-operation delegate, which repackages the outcome and raises the matching Completed
' event. The constructor, the shadowed Url and UseDefaultCredentials properties and one shared
' flag together decide when default credentials are switched on or off for a local endpoint.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace garvivo.betriebsheft
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them. The
    ''' binding name and namespace declared here match the request and response namespace that each
    ''' SoapDocumentMethod attribute below repeats, so changing one without the others splits the
    ''' contract. DesignerCategory "code" makes the IDE open the class as a code file rather than as
    ''' a component design surface.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="XWSNutriExchangeServiceSoap", [Namespace]:="http://localhost/nutriWebServices/v0003"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Class XWSNutriExchangeService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each OperationCompleted field holds the SendOrPostCallback for one operation. It stays
        ''' Nothing until the first asynchronous call of that operation creates it, and every later
        ''' call reuses the same delegate instead of allocating a new one.
        ''' </summary>
        Private logInOperationCompleted As System.Threading.SendOrPostCallback
        
        Private logOutOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getPositivlisteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getStammdatenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getKatasterdatenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getVegetationsjahrOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getAbgabedatumListeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private insUpAnwenderOperationCompleted As System.Threading.SendOrPostCallback
        
        Private insUpGeraetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private updateVegetationsjahrOperationCompleted As System.Threading.SendOrPostCallback
        
        Private deleteMassnahmeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private insertMassnahmeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private insertErntegangOperationCompleted As System.Threading.SendOrPostCallback
        
        Private insertNachreichungErntegangOperationCompleted As System.Threading.SendOrPostCallback
        
        Private insertNachreichungOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMassnahmenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private insertAbgabedatumOperationCompleted As System.Threading.SendOrPostCallback
        
        Private insertAbgabedatumListeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getR3GisUrlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the current UseDefaultCredentials value counts as chosen by a caller
        ''' (True) or as set automatically for a local endpoint (False). Only in the False case may
        ''' the Url setter later withdraw the credentials. The constructor always assigns it, and
        ''' the shadowed UseDefaultCredentials setter forces it to True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Points the proxy at the endpoint held in application settings and, when that endpoint is
        ''' local by IsLocalFileSystemWebService's test, turns default credentials on while marking
        ''' them as automatic. The order matters: the URL must be set before the local test reads
        ''' it, and the flag must be written after the credentials are assigned.
        ''' </summary>
        Public Sub New()
            ' Lets SoapHttpClientProtocol initialise its own state before any URL or credential is
            ' assigned here.
            MyBase.New
            ' Goes through the shadowed Url setter rather than the base property, so the
            ' credential-reset check runs here as well. The settings value must be an absolute
            ' URI; otherwise New Uri inside IsLocalFileSystemWebService throws while the object is
            ' still being built.
            Me.Url = Global.Dalnerio.My.MySettings.Default.Dalnerio_garvivo_betriebsheft_XWSNutriExchangeService
            ' Decides the starting credential mode. For example, a setting whose host matches the
            ' compared name with port 8080 takes the first branch, and the same host on port 80
            ' takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed UseDefaultCredentials setter, which
                ' sets useDefaultCredentialsSetExplicitly to True as a side effect.
                Me.UseDefaultCredentials = true
                ' Undoes the side effect of the previous assignment so that the credentials count
                ' as automatic. Without this line the flag would stay True, and moving Url to a
                ' non-local endpoint would keep sending default credentials there.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting URL is treated as an explicit choice. Later Url changes
                ' therefore never touch UseDefaultCredentials for this instance, in either
                ' direction.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows instead of Overrides, so this logic runs only when the property is reached
        ''' through a reference typed as XWSNutriExchangeService. Code holding the object as
        ''' SoapHttpClientProtocol sets the base Url directly and skips the credential check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current base URL is local, the credentials
                ' were switched on automatically, and the new value is not local. Trace: after
                ' construction with a local URL, UseDefaultCredentials is True and the flag False;
                ' assigning a remote URL meets every condition and clears the credentials. If a
                ' caller had assigned UseDefaultCredentials in between, the flag would be True and
                ' nothing would change.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase directly so the flag stays False; the shadowed setter would
                    ' have marked this automatic change as explicit. Moving from local to local,
                    ' or from remote to anywhere, leaves the credentials as they are.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored only after the check, because the check has to read the old URL from
                ' MyBase.Url before it is replaced.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any caller assignment is recorded as explicit. As with Url, assigning
        ''' through a base-typed reference bypasses the flag update.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, including False, marks the credentials as caller-chosen, so
                ' later Url changes can no longer clear them.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised only from its OnXOperationCompleted callback, on the
        ''' synchronization context that was current when the matching Async method was called.
        ''' Handlers attached to one instance therefore see only calls started on that instance.
        ''' </summary>
        Public Event logInCompleted As logInCompletedEventHandler
        
        Public Event logOutCompleted As logOutCompletedEventHandler
        
        Public Event getPositivlisteCompleted As getPositivlisteCompletedEventHandler
        
        Public Event getStammdatenCompleted As getStammdatenCompletedEventHandler
        
        Public Event getKatasterdatenCompleted As getKatasterdatenCompletedEventHandler
        
        Public Event getVegetationsjahrCompleted As getVegetationsjahrCompletedEventHandler
        
        Public Event getAbgabedatumListeCompleted As getAbgabedatumListeCompletedEventHandler
        
        Public Event insUpAnwenderCompleted As insUpAnwenderCompletedEventHandler
        
        Public Event insUpGeraetCompleted As insUpGeraetCompletedEventHandler
        
        Public Event updateVegetationsjahrCompleted As updateVegetationsjahrCompletedEventHandler
        
        Public Event deleteMassnahmeCompleted As deleteMassnahmeCompletedEventHandler
        
        Public Event insertMassnahmeCompleted As insertMassnahmeCompletedEventHandler
        
        Public Event insertErntegangCompleted As insertErntegangCompletedEventHandler
        
        Public Event insertNachreichungErntegangCompleted As insertNachreichungErntegangCompletedEventHandler
        
        Public Event insertNachreichungCompleted As insertNachreichungCompletedEventHandler
        
        Public Event getMassnahmenCompleted As getMassnahmenCompletedEventHandler
        
        Public Event insertAbgabedatumCompleted As insertAbgabedatumCompletedEventHandler
        
        Public Event insertAbgabedatumListeCompleted As insertAbgabedatumListeCompletedEventHandler
        
        Public Event getR3GisUrlCompleted As getR3GisUrlCompletedEventHandler
        
        Public Event getVersionCompleted As getVersionCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal with wrapped parameters: the request is one element named after the
        ''' operation, and each parameter becomes a child element named after the parameter.
        ''' Renaming a parameter or the function therefore changes what goes over the wire. The
        ''' first string is the SOAPAction header value sent with the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/logIn", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function logIn(ByVal userName As String, ByVal password As String, ByVal softwareKey As String) As String
            ' Invoke finds this method's serialization metadata by the name "logIn", so the string
            ' must equal the function name. The array must follow the declared parameter order.
            ' The call blocks until the response arrives, and it throws SoapException when the
            ' server answers with an error response or WebException when the transport fails.
            Dim results() As Object = Me.Invoke("logIn", New Object() {userName, password, softwareKey})
            ' The wrapped response holds a single return value, so results has one element. CType
            ' converts it to String; Nothing passes through unchanged.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState; the Completed event then cannot
        ''' tell this call apart from other calls started without a state.
        ''' </summary>
        Public Overloads Sub logInAsync(ByVal userName As String, ByVal password As String, ByVal softwareKey As String)
            Me.logInAsync(userName, password, softwareKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the request and returns at once; the outcome arrives only through logInCompleted.
        ''' </summary>
        Public Overloads Sub logInAsync(ByVal userName As String, ByVal password As String, ByVal softwareKey As String, ByVal userState As Object)
            ' Creates the completion delegate on first use only, so repeated calls share one
            ' delegate bound to this instance.
            If (Me.logInOperationCompleted Is Nothing) Then
                Me.logInOperationCompleted = AddressOf Me.OnlogInOperationCompleted
            End If
            ' InvokeAsync uses the same operation name and argument order as the blocking logIn.
            ' userState travels with the call unchanged and is handed back in the event, where it
            ' can also be passed to CancelAsync.
            Me.InvokeAsync("logIn", New Object() {userName, password, softwareKey}, Me.logInOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for logInAsync, run through the context captured by InvokeAsync. It
        ''' receives the outcome as a plain Object, and it converts the outcome to event arguments
        ''' only when someone is listening.
        ''' </summary>
        Private Sub OnlogInOperationCompleted(ByVal arg As Object)
            ' logInCompletedEvent is the hidden delegate field Visual Basic creates for the
            ' logInCompleted event; it is Nothing while no handler is attached. In that case the
            ' result, including any error, is dropped without notice.
            If (Not (Me.logInCompletedEvent) Is Nothing) Then
                ' The base protocol always passes InvokeCompletedEventArgs here, so the cast only
                ' unpacks the four values the next line forwards.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded unchanged, with this proxy
                ' as sender. A failed or cancelled call still raises the event, so a handler must
                ' inspect Error and Cancelled before it reads the results.
                RaiseEvent logInCompleted(Me, New logInCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same wrapped document/literal shape as logIn, with a single string parameter.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/logOut", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function logOut(ByVal ticketID As String) As Boolean
            ' One-element argument array; the element name in the request comes from the parameter
            ' name ticketID.
            Dim results() As Object = Me.Invoke("logOut", New Object() {ticketID})
            ' CType unboxes the Boolean response. A failed call throws from Invoke instead of
            ' returning False, so False here always comes from the server's reply.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so this call cannot be singled out later for cancellation.
        ''' </summary>
        Public Overloads Sub logOutAsync(ByVal ticketID As String)
            Me.logOutAsync(ticketID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous twin of logOut; it shares the request format through the name "logOut".
        ''' </summary>
        Public Overloads Sub logOutAsync(ByVal ticketID As String, ByVal userState As Object)
            ' Lazily binds OnlogOutOperationCompleted once and keeps it for later calls.
            If (Me.logOutOperationCompleted Is Nothing) Then
                Me.logOutOperationCompleted = AddressOf Me.OnlogOutOperationCompleted
            End If
            Me.InvokeAsync("logOut", New Object() {ticketID}, Me.logOutOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the logOut outcome only when logOutCompleted has subscribers; otherwise nothing
        ''' happens.
        ''' </summary>
        Private Sub OnlogOutOperationCompleted(ByVal arg As Object)
            If (Not (Me.logOutCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A cancelled or failed logOut still raises the event; only the Cancelled and
                ' Error fields show it.
                RaiseEvent logOutCompleted(Me, New logOutCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Seven parameters in one wrapped request. stichtag is a Date value type, so it is always
        ''' serialized; a string parameter left as Nothing is not marked nullable and is left out of
        ''' the request rather than sent empty.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/getPositivliste", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getPositivliste(ByVal ticketID As String, ByVal stichtag As Date, ByVal zulassungsnummer As String, ByVal handelsname As String, ByVal wirkstoffCode As String, ByVal code As String, ByVal einreichCode As String) As System.Xml.XmlNode
            ' The order here must match the signature, because the serializer pairs array
            ' positions with the parameter metadata; swapping, for example, wirkstoffCode and code
            ' would send each value under the other's element name.
            Dim results() As Object = Me.Invoke("getPositivliste", New Object() {ticketID, stichtag, zulassungsnummer, handelsname, wirkstoffCode, code, einreichCode})
            ' The response element is returned as an XmlNode without further typing, so reading
            ' its structure is left to the caller.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Forwards all seven filter values plus a Nothing state to the full overload.
        ''' </summary>
        Public Overloads Sub getPositivlisteAsync(ByVal ticketID As String, ByVal stichtag As Date, ByVal zulassungsnummer As String, ByVal handelsname As String, ByVal wirkstoffCode As String, ByVal code As String, ByVal einreichCode As String)
            Me.getPositivlisteAsync(ticketID, stichtag, zulassungsnummer, handelsname, wirkstoffCode, code, einreichCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same seven values, in the same order as the blocking getPositivliste, plus a state
        ''' object for matching the completion.
        ''' </summary>
        Public Overloads Sub getPositivlisteAsync(ByVal ticketID As String, ByVal stichtag As Date, ByVal zulassungsnummer As String, ByVal handelsname As String, ByVal wirkstoffCode As String, ByVal code As String, ByVal einreichCode As String, ByVal userState As Object)
            ' First asynchronous getPositivliste call creates the delegate; later calls reuse it.
            If (Me.getPositivlisteOperationCompleted Is Nothing) Then
                Me.getPositivlisteOperationCompleted = AddressOf Me.OngetPositivlisteOperationCompleted
            End If
            ' Passes the array built from the same parameter order, so the blocking and
            ' asynchronous forms send identical requests.
            Me.InvokeAsync("getPositivliste", New Object() {ticketID, stichtag, zulassungsnummer, handelsname, wirkstoffCode, code, einreichCode}, Me.getPositivlisteOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridges InvokeAsync's untyped completion to getPositivlisteCompleted.
        ''' </summary>
        Private Sub OngetPositivlisteOperationCompleted(ByVal arg As Object)
            If (Not (Me.getPositivlisteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results still holds the XmlNode at index zero; Error is set instead when the
                ' request failed.
                RaiseEvent getPositivlisteCompleted(Me, New getPositivlisteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Single-argument read operation; the reply is returned as raw XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/getStammdaten", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getStammdaten(ByVal ticketID As String) As System.Xml.XmlNode
            ' Invoke resolves "getStammdaten" to this method's metadata; a mismatched string would
            ' fail at runtime, not at compile time.
            Dim results() As Object = Me.Invoke("getStammdaten", New Object() {ticketID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Shortcut that starts getStammdaten without a correlation state.
        ''' </summary>
        Public Overloads Sub getStammdatenAsync(ByVal ticketID As String)
            Me.getStammdatenAsync(ticketID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts getStammdaten in the background; the outcome arrives through
        ''' getStammdatenCompleted.
        ''' </summary>
        Public Overloads Sub getStammdatenAsync(ByVal ticketID As String, ByVal userState As Object)
            ' Delegate created once per instance, on the first asynchronous getStammdaten call.
            If (Me.getStammdatenOperationCompleted Is Nothing) Then
                Me.getStammdatenOperationCompleted = AddressOf Me.OngetStammdatenOperationCompleted
            End If
            Me.InvokeAsync("getStammdaten", New Object() {ticketID}, Me.getStammdatenOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Does nothing when no handler is attached to getStammdatenCompleted.
        ''' </summary>
        Private Sub OngetStammdatenOperationCompleted(ByVal arg As Object)
            If (Not (Me.getStammdatenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getStammdatenCompleted(Me, New getStammdatenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same one-string request and XmlNode reply shape as getStammdaten, under its own
        ''' SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/getKatasterdaten", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getKatasterdaten(ByVal ticketID As String) As System.Xml.XmlNode
            ' Blocks until the reply arrives; errors surface as exceptions from Invoke.
            Dim results() As Object = Me.Invoke("getKatasterdaten", New Object() {ticketID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub getKatasterdatenAsync(ByVal ticketID As String)
            Me.getKatasterdatenAsync(ticketID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous getKatasterdaten; completion is reported on the caller's synchronization
        ''' context.
        ''' </summary>
        Public Overloads Sub getKatasterdatenAsync(ByVal ticketID As String, ByVal userState As Object)
            If (Me.getKatasterdatenOperationCompleted Is Nothing) Then
                Me.getKatasterdatenOperationCompleted = AddressOf Me.OngetKatasterdatenOperationCompleted
            End If
            Me.InvokeAsync("getKatasterdaten", New Object() {ticketID}, Me.getKatasterdatenOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getKatasterdatenCompleted with this proxy as sender.
        ''' </summary>
        Private Sub OngetKatasterdatenOperationCompleted(ByVal arg As Object)
            If (Not (Me.getKatasterdatenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getKatasterdatenCompleted(Me, New getKatasterdatenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' jahr is an Integer, so it is always sent as an element even when it is zero; the client
        ''' checks no range.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/getVegetationsjahr", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getVegetationsjahr(ByVal ticketID As String, ByVal jahr As Integer) As System.Xml.XmlNode
            ' The Integer is boxed into the Object array; the serializer writes it using the
            ' Integer type from the method signature.
            Dim results() As Object = Me.Invoke("getVegetationsjahr", New Object() {ticketID, jahr})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Passes jahr through unchanged with a Nothing state.
        ''' </summary>
        Public Overloads Sub getVegetationsjahrAsync(ByVal ticketID As String, ByVal jahr As Integer)
            Me.getVegetationsjahrAsync(ticketID, jahr, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same two values as the blocking call, plus userState.
        ''' </summary>
        Public Overloads Sub getVegetationsjahrAsync(ByVal ticketID As String, ByVal jahr As Integer, ByVal userState As Object)
            If (Me.getVegetationsjahrOperationCompleted Is Nothing) Then
                Me.getVegetationsjahrOperationCompleted = AddressOf Me.OngetVegetationsjahrOperationCompleted
            End If
            Me.InvokeAsync("getVegetationsjahr", New Object() {ticketID, jahr}, Me.getVegetationsjahrOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the getVegetationsjahr outcome, including an Error when the server or transport
        ''' failed.
        ''' </summary>
        Private Sub OngetVegetationsjahrOperationCompleted(ByVal arg As Object)
            If (Not (Me.getVegetationsjahrCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getVegetationsjahrCompleted(Me, New getVegetationsjahrCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' One-string request returning raw XML, like getStammdaten, under its own operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/getAbgabedatumListe", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAbgabedatumListe(ByVal ticketID As String) As System.Xml.XmlNode
            ' Any server error throws here instead of returning Nothing.
            Dim results() As Object = Me.Invoke("getAbgabedatumListe", New Object() {ticketID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub getAbgabedatumListeAsync(ByVal ticketID As String)
            Me.getAbgabedatumListeAsync(ticketID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form; userState may be any object the caller wants back in the event.
        ''' </summary>
        Public Overloads Sub getAbgabedatumListeAsync(ByVal ticketID As String, ByVal userState As Object)
            If (Me.getAbgabedatumListeOperationCompleted Is Nothing) Then
                Me.getAbgabedatumListeOperationCompleted = AddressOf Me.OngetAbgabedatumListeOperationCompleted
            End If
            Me.InvokeAsync("getAbgabedatumListe", New Object() {ticketID}, Me.getAbgabedatumListeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getAbgabedatumListeCompleted only when it has at least one handler.
        ''' </summary>
        Private Sub OngetAbgabedatumListeOperationCompleted(ByVal arg As Object)
            If (Not (Me.getAbgabedatumListeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getAbgabedatumListeCompleted(Me, New getAbgabedatumListeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes XML in as well as returning it: the node passed as anwender is written as the
        ''' content of the anwender element in the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/insUpAnwender", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function insUpAnwender(ByVal ticketID As String, ByVal anwender As System.Xml.XmlNode) As System.Xml.XmlNode
            ' The node is serialized when Invoke writes the request, so its content at that moment
            ' is what the server receives.
            Dim results() As Object = Me.Invoke("insUpAnwender", New Object() {ticketID, anwender})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Shortcut with a Nothing state.
        ''' </summary>
        Public Overloads Sub insUpAnwenderAsync(ByVal ticketID As String, ByVal anwender As System.Xml.XmlNode)
            Me.insUpAnwenderAsync(ticketID, anwender, Nothing)
        End Sub
        
        ''' <summary>
        ''' For the asynchronous form the node is serialized later, while the request is being sent,
        ''' so a caller that edits the node right after this call returns may change what is sent.
        ''' </summary>
        Public Overloads Sub insUpAnwenderAsync(ByVal ticketID As String, ByVal anwender As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.insUpAnwenderOperationCompleted Is Nothing) Then
                Me.insUpAnwenderOperationCompleted = AddressOf Me.OninsUpAnwenderOperationCompleted
            End If
            Me.InvokeAsync("insUpAnwender", New Object() {ticketID, anwender}, Me.insUpAnwenderOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the insUpAnwender result node or error to insUpAnwenderCompleted subscribers.
        ''' </summary>
        Private Sub OninsUpAnwenderOperationCompleted(ByVal arg As Object)
            If (Not (Me.insUpAnwenderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent insUpAnwenderCompleted(Me, New insUpAnwenderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same XML-in, XML-out shape as insUpAnwender, carried under the element name geraet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/insUpGeraet", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function insUpGeraet(ByVal ticketID As String, ByVal geraet As System.Xml.XmlNode) As System.Xml.XmlNode
            ' Argument order is ticketID, then geraet, matching the signature.
            Dim results() As Object = Me.Invoke("insUpGeraet", New Object() {ticketID, geraet})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub insUpGeraetAsync(ByVal ticketID As String, ByVal geraet As System.Xml.XmlNode)
            Me.insUpGeraetAsync(ticketID, geraet, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous twin; the same caution about editing the node after the call applies.
        ''' </summary>
        Public Overloads Sub insUpGeraetAsync(ByVal ticketID As String, ByVal geraet As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.insUpGeraetOperationCompleted Is Nothing) Then
                Me.insUpGeraetOperationCompleted = AddressOf Me.OninsUpGeraetOperationCompleted
            End If
            Me.InvokeAsync("insUpGeraet", New Object() {ticketID, geraet}, Me.insUpGeraetOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises insUpGeraetCompleted with the reply node in Results at index zero.
        ''' </summary>
        Private Sub OninsUpGeraetOperationCompleted(ByVal arg As Object)
            If (Not (Me.insUpGeraetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent insUpGeraetCompleted(Me, New insUpGeraetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the XmlNode vegetationsjahr as the request content and returns the reply node; the
        ''' proxy does not inspect either node.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/updateVegetationsjahr", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function updateVegetationsjahr(ByVal ticketID As String, ByVal vegetationsjahr As System.Xml.XmlNode) As System.Xml.XmlNode
            ' Blocks for the reply; the node's XML is copied into the request when it is written.
            Dim results() As Object = Me.Invoke("updateVegetationsjahr", New Object() {ticketID, vegetationsjahr})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub updateVegetationsjahrAsync(ByVal ticketID As String, ByVal vegetationsjahr As System.Xml.XmlNode)
            Me.updateVegetationsjahrAsync(ticketID, vegetationsjahr, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous twin of updateVegetationsjahr, with the same two values in the same order.
        ''' </summary>
        Public Overloads Sub updateVegetationsjahrAsync(ByVal ticketID As String, ByVal vegetationsjahr As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.updateVegetationsjahrOperationCompleted Is Nothing) Then
                Me.updateVegetationsjahrOperationCompleted = AddressOf Me.OnupdateVegetationsjahrOperationCompleted
            End If
            Me.InvokeAsync("updateVegetationsjahr", New Object() {ticketID, vegetationsjahr}, Me.updateVegetationsjahrOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Drops the outcome silently when no handler is attached to
        ''' updateVegetationsjahrCompleted.
        ''' </summary>
        Private Sub OnupdateVegetationsjahrOperationCompleted(ByVal arg As Object)
            If (Not (Me.updateVegetationsjahrCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent updateVegetationsjahrCompleted(Me, New updateVegetationsjahrCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only parameter with an explicit serialization rule: IsNullable makes a Nothing
        ''' nachgereichteLoeschenAb go out as an element marked xsi:nil instead of being left out.
        ''' Example: Nothing gives an empty nil element, while a value gives a normal date element.
        ''' loeschenAb is a plain Date and is always sent, and betriebsleiterID is serialized as an
        ''' array of Long values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/deleteMassnahme", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function deleteMassnahme(ByVal ticketID As String, ByVal loeschenAb As Date, ByVal betriebsleiterID() As Long, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal nachgereichteLoeschenAb As System.Nullable(Of Date)) As System.Xml.XmlNode
            ' Four values in signature order; the Nullable(Of Date) is boxed, so Nothing stays
            ' Nothing in the array.
            Dim results() As Object = Me.Invoke("deleteMassnahme", New Object() {ticketID, loeschenAb, betriebsleiterID, nachgereichteLoeschenAb})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' The asynchronous overloads carry no IsNullable attribute, but InvokeAsync looks up the
        ''' metadata of the method named "deleteMassnahme", so the nil handling is the same.
        ''' </summary>
        Public Overloads Sub deleteMassnahmeAsync(ByVal ticketID As String, ByVal loeschenAb As Date, ByVal betriebsleiterID() As Long, ByVal nachgereichteLoeschenAb As System.Nullable(Of Date))
            Me.deleteMassnahmeAsync(ticketID, loeschenAb, betriebsleiterID, nachgereichteLoeschenAb, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same four values as the blocking call, plus the correlation state.
        ''' </summary>
        Public Overloads Sub deleteMassnahmeAsync(ByVal ticketID As String, ByVal loeschenAb As Date, ByVal betriebsleiterID() As Long, ByVal nachgereichteLoeschenAb As System.Nullable(Of Date), ByVal userState As Object)
            ' Creates the completion delegate on first use.
            If (Me.deleteMassnahmeOperationCompleted Is Nothing) Then
                Me.deleteMassnahmeOperationCompleted = AddressOf Me.OndeleteMassnahmeOperationCompleted
            End If
            Me.InvokeAsync("deleteMassnahme", New Object() {ticketID, loeschenAb, betriebsleiterID, nachgereichteLoeschenAb}, Me.deleteMassnahmeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises deleteMassnahmeCompleted with the reply node or the error.
        ''' </summary>
        Private Sub OndeleteMassnahmeOperationCompleted(ByVal arg As Object)
            If (Not (Me.deleteMassnahmeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent deleteMassnahmeCompleted(Me, New deleteMassnahmeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a caller-built massnahmen node and returns the server's reply node.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/insertMassnahme", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function insertMassnahme(ByVal ticketID As String, ByVal massnahmen As System.Xml.XmlNode) As System.Xml.XmlNode
            ' Order ticketID, then massnahmen; the element names come from these parameter names.
            Dim results() As Object = Me.Invoke("insertMassnahme", New Object() {ticketID, massnahmen})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub insertMassnahmeAsync(ByVal ticketID As String, ByVal massnahmen As System.Xml.XmlNode)
            Me.insertMassnahmeAsync(ticketID, massnahmen, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of insertMassnahme.
        ''' </summary>
        Public Overloads Sub insertMassnahmeAsync(ByVal ticketID As String, ByVal massnahmen As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.insertMassnahmeOperationCompleted Is Nothing) Then
                Me.insertMassnahmeOperationCompleted = AddressOf Me.OninsertMassnahmeOperationCompleted
            End If
            Me.InvokeAsync("insertMassnahme", New Object() {ticketID, massnahmen}, Me.insertMassnahmeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the insertMassnahme outcome to its event's subscribers.
        ''' </summary>
        Private Sub OninsertMassnahmeOperationCompleted(ByVal arg As Object)
            If (Not (Me.insertMassnahmeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent insertMassnahmeCompleted(Me, New insertMassnahmeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request shape as insertMassnahme, but the node travels under the element name
        ''' erntegaenge.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/insertErntegang", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function insertErntegang(ByVal ticketID As String, ByVal erntegaenge As System.Xml.XmlNode) As System.Xml.XmlNode
            ' Invoke name and argument order must stay in step with the signature.
            Dim results() As Object = Me.Invoke("insertErntegang", New Object() {ticketID, erntegaenge})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub insertErntegangAsync(ByVal ticketID As String, ByVal erntegaenge As System.Xml.XmlNode)
            Me.insertErntegangAsync(ticketID, erntegaenge, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous insertErntegang; the outcome arrives through insertErntegangCompleted.
        ''' </summary>
        Public Overloads Sub insertErntegangAsync(ByVal ticketID As String, ByVal erntegaenge As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.insertErntegangOperationCompleted Is Nothing) Then
                Me.insertErntegangOperationCompleted = AddressOf Me.OninsertErntegangOperationCompleted
            End If
            Me.InvokeAsync("insertErntegang", New Object() {ticketID, erntegaenge}, Me.insertErntegangOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Does nothing when no handler is attached.
        ''' </summary>
        Private Sub OninsertErntegangOperationCompleted(ByVal arg As Object)
            If (Not (Me.insertErntegangCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent insertErntegangCompleted(Me, New insertErntegangCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same erntegaenge parameter as insertErntegang but is a separate operation with
        ''' its own SOAPAction and name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/insertNachreichungErntegang", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function insertNachreichungErntegang(ByVal ticketID As String, ByVal erntegaenge As System.Xml.XmlNode) As System.Xml.XmlNode
            ' The name "insertNachreichungErntegang" selects both the request wrapper element and
            ' the action sent.
            Dim results() As Object = Me.Invoke("insertNachreichungErntegang", New Object() {ticketID, erntegaenge})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub insertNachreichungErntegangAsync(ByVal ticketID As String, ByVal erntegaenge As System.Xml.XmlNode)
            Me.insertNachreichungErntegangAsync(ticketID, erntegaenge, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous twin; its callback field is separate from insertErntegang's, so the two
        ''' operations raise separate events.
        ''' </summary>
        Public Overloads Sub insertNachreichungErntegangAsync(ByVal ticketID As String, ByVal erntegaenge As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.insertNachreichungErntegangOperationCompleted Is Nothing) Then
                Me.insertNachreichungErntegangOperationCompleted = AddressOf Me.OninsertNachreichungErntegangOperationCompleted
            End If
            Me.InvokeAsync("insertNachreichungErntegang", New Object() {ticketID, erntegaenge}, Me.insertNachreichungErntegangOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises insertNachreichungErntegangCompleted only when it has handlers.
        ''' </summary>
        Private Sub OninsertNachreichungErntegangOperationCompleted(ByVal arg As Object)
            If (Not (Me.insertNachreichungErntegangCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent insertNachreichungErntegangCompleted(Me, New insertNachreichungErntegangCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameter names as insertMassnahme but a different operation name, so the server
        ''' receives a differently named wrapper element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/insertNachreichung", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function insertNachreichung(ByVal ticketID As String, ByVal massnahmen As System.Xml.XmlNode) As System.Xml.XmlNode
            ' Blocks until the reply; errors throw from Invoke.
            Dim results() As Object = Me.Invoke("insertNachreichung", New Object() {ticketID, massnahmen})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub insertNachreichungAsync(ByVal ticketID As String, ByVal massnahmen As System.Xml.XmlNode)
            Me.insertNachreichungAsync(ticketID, massnahmen, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of insertNachreichung.
        ''' </summary>
        Public Overloads Sub insertNachreichungAsync(ByVal ticketID As String, ByVal massnahmen As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.insertNachreichungOperationCompleted Is Nothing) Then
                Me.insertNachreichungOperationCompleted = AddressOf Me.OninsertNachreichungOperationCompleted
            End If
            Me.InvokeAsync("insertNachreichung", New Object() {ticketID, massnahmen}, Me.insertNachreichungOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards Results, Error, Cancelled and UserState unchanged.
        ''' </summary>
        Private Sub OninsertNachreichungOperationCompleted(ByVal arg As Object)
            If (Not (Me.insertNachreichungCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent insertNachreichungCompleted(Me, New insertNachreichungCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Two Date bounds, both always serialized. The client does not check that von comes before
        ''' bis; both are sent exactly as given.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/getMassnahmen", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMassnahmen(ByVal ticketID As String, ByVal von As Date, ByVal bis As Date) As System.Xml.XmlNode
            ' Three values in signature order.
            Dim results() As Object = Me.Invoke("getMassnahmen", New Object() {ticketID, von, bis})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Shortcut with a Nothing state.
        ''' </summary>
        Public Overloads Sub getMassnahmenAsync(ByVal ticketID As String, ByVal von As Date, ByVal bis As Date)
            Me.getMassnahmenAsync(ticketID, von, bis, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous getMassnahmen, with the same three values as the blocking call.
        ''' </summary>
        Public Overloads Sub getMassnahmenAsync(ByVal ticketID As String, ByVal von As Date, ByVal bis As Date, ByVal userState As Object)
            If (Me.getMassnahmenOperationCompleted Is Nothing) Then
                Me.getMassnahmenOperationCompleted = AddressOf Me.OngetMassnahmenOperationCompleted
            End If
            Me.InvokeAsync("getMassnahmen", New Object() {ticketID, von, bis}, Me.getMassnahmenOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getMassnahmenCompleted with the reply node at index zero of Results.
        ''' </summary>
        Private Sub OngetMassnahmenOperationCompleted(ByVal arg As Object)
            If (Not (Me.getMassnahmenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getMassnahmenCompleted(Me, New getMassnahmenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A Date plus a free-text string; an anmerkung of Nothing is left out of the request,
        ''' while an empty string is sent as an empty element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/insertAbgabedatum", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function insertAbgabedatum(ByVal ticketID As String, ByVal abgabeDatum As Date, ByVal anmerkung As String) As System.Xml.XmlNode
            ' Order ticketID, abgabeDatum, anmerkung, as the signature lists them.
            Dim results() As Object = Me.Invoke("insertAbgabedatum", New Object() {ticketID, abgabeDatum, anmerkung})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub insertAbgabedatumAsync(ByVal ticketID As String, ByVal abgabeDatum As Date, ByVal anmerkung As String)
            Me.insertAbgabedatumAsync(ticketID, abgabeDatum, anmerkung, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous insertAbgabedatum.
        ''' </summary>
        Public Overloads Sub insertAbgabedatumAsync(ByVal ticketID As String, ByVal abgabeDatum As Date, ByVal anmerkung As String, ByVal userState As Object)
            If (Me.insertAbgabedatumOperationCompleted Is Nothing) Then
                Me.insertAbgabedatumOperationCompleted = AddressOf Me.OninsertAbgabedatumOperationCompleted
            End If
            Me.InvokeAsync("insertAbgabedatum", New Object() {ticketID, abgabeDatum, anmerkung}, Me.insertAbgabedatumOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Drops the outcome when no handler is attached.
        ''' </summary>
        Private Sub OninsertAbgabedatumOperationCompleted(ByVal arg As Object)
            If (Not (Me.insertAbgabedatumCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent insertAbgabedatumCompleted(Me, New insertAbgabedatumCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Batch counterpart taking one abgaben node instead of a single date and note.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/insertAbgabedatumListe", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function insertAbgabedatumListe(ByVal ticketID As String, ByVal abgaben As System.Xml.XmlNode) As System.Xml.XmlNode
            ' The node's XML is written when the request is sent.
            Dim results() As Object = Me.Invoke("insertAbgabedatumListe", New Object() {ticketID, abgaben})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub insertAbgabedatumListeAsync(ByVal ticketID As String, ByVal abgaben As System.Xml.XmlNode)
            Me.insertAbgabedatumListeAsync(ticketID, abgaben, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous twin of insertAbgabedatumListe.
        ''' </summary>
        Public Overloads Sub insertAbgabedatumListeAsync(ByVal ticketID As String, ByVal abgaben As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.insertAbgabedatumListeOperationCompleted Is Nothing) Then
                Me.insertAbgabedatumListeOperationCompleted = AddressOf Me.OninsertAbgabedatumListeOperationCompleted
            End If
            Me.InvokeAsync("insertAbgabedatumListe", New Object() {ticketID, abgaben}, Me.insertAbgabedatumListeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises insertAbgabedatumListeCompleted with this proxy as sender.
        ''' </summary>
        Private Sub OninsertAbgabedatumListeOperationCompleted(ByVal arg As Object)
            If (Not (Me.insertAbgabedatumListeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent insertAbgabedatumListeCompleted(Me, New insertAbgabedatumListeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Four identifying strings in and a plain String out, unlike most operations here, which
        ''' return XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/getR3GisUrl", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getR3GisUrl(ByVal ticketID As String, ByVal ogNr As String, ByVal mgNr As String, ByVal wiesenNr As String, ByVal parzellenNr As String) As String
            ' Five values in signature order; any string left as Nothing is left out of the
            ' request.
            Dim results() As Object = Me.Invoke("getR3GisUrl", New Object() {ticketID, ogNr, mgNr, wiesenNr, parzellenNr})
            ' CType to String; the proxy does not check the returned text's format.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getR3GisUrlAsync(ByVal ticketID As String, ByVal ogNr As String, ByVal mgNr As String, ByVal wiesenNr As String, ByVal parzellenNr As String)
            Me.getR3GisUrlAsync(ticketID, ogNr, mgNr, wiesenNr, parzellenNr, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of getR3GisUrl; its result comes back in Results at index zero as a
        ''' String.
        ''' </summary>
        Public Overloads Sub getR3GisUrlAsync(ByVal ticketID As String, ByVal ogNr As String, ByVal mgNr As String, ByVal wiesenNr As String, ByVal parzellenNr As String, ByVal userState As Object)
            If (Me.getR3GisUrlOperationCompleted Is Nothing) Then
                Me.getR3GisUrlOperationCompleted = AddressOf Me.OngetR3GisUrlOperationCompleted
            End If
            Me.InvokeAsync("getR3GisUrl", New Object() {ticketID, ogNr, mgNr, wiesenNr, parzellenNr}, Me.getR3GisUrlOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the getR3GisUrl outcome to its event.
        ''' </summary>
        Private Sub OngetR3GisUrlOperationCompleted(ByVal arg As Object)
            If (Not (Me.getR3GisUrlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getR3GisUrlCompleted(Me, New getR3GisUrlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Despite the name, it returns an XmlNode, not a string, and it takes the same single
        ''' ticketID argument as the other read operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/nutriWebServices/v0003/getVersion", RequestNamespace:="http://localhost/nutriWebServices/v0003", ResponseNamespace:="http://localhost/nutriWebServices/v0003", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getVersion(ByVal ticketID As String) As System.Xml.XmlNode
            ' Blocks until the reply; errors throw.
            Dim results() As Object = Me.Invoke("getVersion", New Object() {ticketID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub getVersionAsync(ByVal ticketID As String)
            Me.getVersionAsync(ticketID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous getVersion.
        ''' </summary>
        Public Overloads Sub getVersionAsync(ByVal ticketID As String, ByVal userState As Object)
            If (Me.getVersionOperationCompleted Is Nothing) Then
                Me.getVersionOperationCompleted = AddressOf Me.OngetVersionOperationCompleted
            End If
            Me.InvokeAsync("getVersion", New Object() {ticketID}, Me.getVersionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getVersionCompleted only when it has subscribers.
        ''' </summary>
        Private Sub OngetVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getVersionCompleted(Me, New getVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Re-exposes the base cancellation under this type. The pending call started with this
        ''' userState completes with Cancelled set, and its Completed event still fires. Calls
        ''' started with a Nothing state cannot be picked out this way.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides which URLs count as local for the credential logic in the constructor and the
        ''' Url setter. A URL is local when its host equals the name in the comparison, ignoring
        ''' case, and its port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL counts as non-local, which keeps the Url setter from treating an unset
            ' base URL as local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Parses the URL; a relative or malformed string throws UriFormatException, which
            ' reaches the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both parts must match. Example: that host with port 8080 returns True, with an
            ' explicit port 80 returns False, and an http URL with no port also returns False,
            ' because Uri reports the scheme default of 80.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
