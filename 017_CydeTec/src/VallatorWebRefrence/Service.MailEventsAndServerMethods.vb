' Client-side SOAP proxy members that call named operations on a remote web service, each in a
' blocking form and an event-based asynchronous form. A blocking call packs its arguments into an
' object array in parameter order, hands it to the inherited Invoke, and casts the first element
' of the returned array to the declared result type. An asynchronous call first makes sure a
' cached callback delegate exists for its operation, then passes the same argument array and an
' optional caller token to InvokeAsync. When the call finishes, that callback wraps the outcome in
' event arguments and raises the matching Completed event, but only if a handler is attached. The
' cached delegate fields and event backing fields belong to the instance, so every call made on
' one proxy object shares them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VallatorWebRefrence
    
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Event CheckRealDeliveyCompleted As CheckRealDeliveyCompletedEventHandler
        
        '''<remarks/>
        Public Event SendmailtoserverCompleted As SendmailtoserverCompletedEventHandler
        
        '''<remarks/>
        Public Event SendmailCompleted As SendmailCompletedEventHandler
        
        '''<remarks/>
        Public Event DivertsmsCompleted As DivertsmsCompletedEventHandler
        
        '''<remarks/>
        Public Event SendHttpAutoAnswerCompleted As SendHttpAutoAnswerCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Deliver1Row", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Function Deliver1Row(ByVal cEncrypt As String, ByVal ntag As Long, ByVal status As Integer, ByVal nid As Integer, ByVal nreason As Integer) As <System.Xml.Serialization.XmlElementAttribute("Deliver1RowResult")> String
            ' Invoke sends the array as a wrapped literal SOAP body, one element per parameter, so
            ' the array order must match the signature; with ("a", 7L, 1, 2, 3) the request
            ' carries cEncrypt, ntag, status, nid and nreason in that order, with ntag as a 64-bit
            ' value. A SOAP fault or transport failure is thrown from this line rather than
            ' returned.
            Dim results() As Object = Me.Invoke("Deliver1Row", New Object() {cEncrypt, ntag, status, nid, nreason})
            ' The response carries one value, read from the element named Deliver1RowResult, so
            ' index 0 is the only slot used; if that value came back as Nothing, the String result
            ' is Nothing too.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub Deliver1RowAsync(ByVal cEncrypt As String, ByVal ntag As Long, ByVal status As Integer, ByVal nid As Integer, ByVal nreason As Integer)
            ' Passing Nothing as the token means this call's completion cannot be told apart by
            ' UserState from other calls that also passed no token.
            Me.Deliver1RowAsync(cEncrypt, ntag, status, nid, nreason, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Deliver1RowAsync(ByVal cEncrypt As String, ByVal ntag As Long, ByVal status As Integer, ByVal nid As Integer, ByVal nreason As Integer, ByVal userState As Object)
            ' The callback delegate is built on first use and then kept in this field, so every
            ' later Deliver1Row call on this instance reuses one delegate.
            If (Me.Deliver1RowOperationCompleted Is Nothing) Then
                Me.Deliver1RowOperationCompleted = AddressOf Me.OnDeliver1RowOperationCompleted
            End If
            ' Returns at once without a result; the outcome arrives later through
            ' OnDeliver1RowOperationCompleted, and userState travels back unchanged in the event
            ' arguments, which is also the key CancelAsync takes to cancel one particular call.
            Me.InvokeAsync("Deliver1Row", New Object() {cEncrypt, ntag, status, nid, nreason}, Me.Deliver1RowOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback given to InvokeAsync; arg arrives typed as Object and carries the
        ''' finished call's results, error, cancel flag and token.
        ''' </summary>
        Private Sub OnDeliver1RowOperationCompleted(ByVal arg As Object)
            ' Deliver1RowCompletedEvent is the hidden backing field VB creates for the event; when
            ' no handler is attached, the result, any error and the cancel flag are dropped and
            ' never surfaced.
            If (Not (Me.Deliver1RowCompletedEvent) Is Nothing) Then
                ' The cast recovers Results, Error, Cancelled and UserState from the untyped
                ' callback argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed whole to the typed arguments, and Error is carried instead of
                ' being thrown, so a handler should look at Error and Cancelled before using the
                ' returned string.
                RaiseEvent Deliver1RowCompleted(Me, New Deliver1RowCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InitializeReceive", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Function InitializeReceive(ByVal cUserName As String, ByVal cPassword As String, ByVal cConnection As String) As <System.Xml.Serialization.XmlElementAttribute("InitializeReceiveResult")> Boolean
            ' Three strings go out in the order cUserName, cPassword, cConnection; the reply is a
            ' single Boolean element named InitializeReceiveResult.
            Dim results() As Object = Me.Invoke("InitializeReceive", New Object() {cUserName, cPassword, cConnection})
            ' CType on an Object that is Nothing gives False under VB conversion rules, so a
            ' missing value reads the same as a false reply.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InitializeReceiveAsync(ByVal cUserName As String, ByVal cPassword As String, ByVal cConnection As String)
            ' Forwards with no token; the completion is still raised, just with UserState set to
            ' Nothing.
            Me.InitializeReceiveAsync(cUserName, cPassword, cConnection, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InitializeReceiveAsync(ByVal cUserName As String, ByVal cPassword As String, ByVal cConnection As String, ByVal userState As Object)
            ' Lazily creates and caches the callback so repeated asynchronous calls reuse a single
            ' delegate for this operation.
            If (Me.InitializeReceiveOperationCompleted Is Nothing) Then
                Me.InitializeReceiveOperationCompleted = AddressOf Me.OnInitializeReceiveOperationCompleted
            End If
            ' The argument array here must keep the same order as the blocking InitializeReceive
            ' above, since both reach the same operation name.
            Me.InvokeAsync("InitializeReceive", New Object() {cUserName, cPassword, cConnection}, Me.InitializeReceiveOperationCompleted, userState)
        End Sub
        
        Private Sub OnInitializeReceiveOperationCompleted(ByVal arg As Object)
            ' Without a subscriber the Boolean result and any failure are discarded at this point.
            If (Not (Me.InitializeReceiveCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event arguments are built on the completion path, so handlers see the
                ' returned Boolean only through the Results array passed here.
                RaiseEvent InitializeReceiveCompleted(Me, New InitializeReceiveCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Arziabi", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Function Arziabi(ByVal naccountusesid As Long, ByVal lSms As Boolean) As <System.Xml.Serialization.XmlElementAttribute("ArziabiResult")> Boolean
            ' naccountusesid goes out as a 64-bit integer and lSms as a boolean, in that order;
            ' the reply is read as a Boolean.
            Dim results() As Object = Me.Invoke("Arziabi", New Object() {naccountusesid, lSms})
            ' A reply of Nothing converts to False, which is indistinguishable from a genuine
            ' false answer.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ArziabiAsync(ByVal naccountusesid As Long, ByVal lSms As Boolean)
            ' Forwards with a Nothing token to the overload that does the real work.
            Me.ArziabiAsync(naccountusesid, lSms, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ArziabiAsync(ByVal naccountusesid As Long, ByVal lSms As Boolean, ByVal userState As Object)
            If (Me.ArziabiOperationCompleted Is Nothing) Then
                ' Cached after the first asynchronous call, so the same method reference handles
                ' every Arziabi completion on this instance.
                Me.ArziabiOperationCompleted = AddressOf Me.OnArziabiOperationCompleted
            End If
            ' The Long and Boolean are boxed into the array; the serializer reads their runtime
            ' types when it writes the request.
            Me.InvokeAsync("Arziabi", New Object() {naccountusesid, lSms}, Me.ArziabiOperationCompleted, userState)
        End Sub
        
        Private Sub OnArziabiOperationCompleted(ByVal arg As Object)
            ' Raising is skipped entirely when nothing has subscribed to ArziabiCompleted.
            If (Not (Me.ArziabiCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed through so the typed arguments can expose the Boolean reply to
                ' handlers.
                RaiseEvent ArziabiCompleted(Me, New ArziabiCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/FaxTransactionNew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Sub FaxTransactionNew()
            ' New Object(-1) {} has upper bound -1, which makes a zero-element array for an
            ' operation without parameters; the returned array is ignored because the operation
            ' declares no result.
            Me.Invoke("FaxTransactionNew", New Object(-1) {})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub FaxTransactionNewAsync()
            ' With no parameters to pass, the only thing forwarded is a Nothing token.
            Me.FaxTransactionNewAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub FaxTransactionNewAsync(ByVal userState As Object)
            If (Me.FaxTransactionNewOperationCompleted Is Nothing) Then
                Me.FaxTransactionNewOperationCompleted = AddressOf Me.OnFaxTransactionNewOperationCompleted
            End If
            ' Uses the same empty argument array as the blocking form; no result is expected back.
            Me.InvokeAsync("FaxTransactionNew", New Object(-1) {}, Me.FaxTransactionNewOperationCompleted, userState)
        End Sub
        
        Private Sub OnFaxTransactionNewOperationCompleted(ByVal arg As Object)
            If (Not (Me.FaxTransactionNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no return value there are no Results to carry, so the plain
                ' AsyncCompletedEventArgs is raised with only Error, Cancelled and UserState.
                RaiseEvent FaxTransactionNewCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ConfirmSendsms", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Sub ConfirmSendsms(ByVal cCommand As String, ByVal nId As Integer, ByVal nTable As Integer, ByVal nTypeaccept As Integer, ByVal nUserid As Integer)
            ' Five values are sent in the order cCommand, nId, nTable, nTypeaccept, nUserid;
            ' nothing comes back, so the only sign of failure is an exception from Invoke.
            Me.Invoke("ConfirmSendsms", New Object() {cCommand, nId, nTable, nTypeaccept, nUserid})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConfirmSendsmsAsync(ByVal cCommand As String, ByVal nId As Integer, ByVal nTable As Integer, ByVal nTypeaccept As Integer, ByVal nUserid As Integer)
            ' Forwards with a Nothing token; the other five arguments pass through untouched.
            Me.ConfirmSendsmsAsync(cCommand, nId, nTable, nTypeaccept, nUserid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConfirmSendsmsAsync(ByVal cCommand As String, ByVal nId As Integer, ByVal nTable As Integer, ByVal nTypeaccept As Integer, ByVal nUserid As Integer, ByVal userState As Object)
            If (Me.ConfirmSendsmsOperationCompleted Is Nothing) Then
                Me.ConfirmSendsmsOperationCompleted = AddressOf Me.OnConfirmSendsmsOperationCompleted
            End If
            ' The array order here must match the blocking ConfirmSendsms, since both build the
            ' same request.
            Me.InvokeAsync("ConfirmSendsms", New Object() {cCommand, nId, nTable, nTypeaccept, nUserid}, Me.ConfirmSendsmsOperationCompleted, userState)
        End Sub
        
        Private Sub OnConfirmSendsmsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConfirmSendsmsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' As with other operations that return nothing, only error, cancel flag and token
                ' reach the handler.
                RaiseEvent ConfirmSendsmsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSmsAsanak", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Sub GetSmsAsanak(ByVal cCommand As String)
            ' One string goes out and no value comes back; success is known only by the absence of
            ' an exception.
            Me.Invoke("GetSmsAsanak", New Object() {cCommand})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSmsAsanakAsync(ByVal cCommand As String)
            Me.GetSmsAsanakAsync(cCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSmsAsanakAsync(ByVal cCommand As String, ByVal userState As Object)
            If (Me.GetSmsAsanakOperationCompleted Is Nothing) Then
                Me.GetSmsAsanakOperationCompleted = AddressOf Me.OnGetSmsAsanakOperationCompleted
            End If
            ' Returns immediately; completion is reported through GetSmsAsanakCompleted.
            Me.InvokeAsync("GetSmsAsanak", New Object() {cCommand}, Me.GetSmsAsanakOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSmsAsanakOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSmsAsanakCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A failure of this no-result call reaches the caller only through Error on these
                ' arguments, and only if a handler is attached.
                RaiseEvent GetSmsAsanakCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetsmsRahyabDll", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub GetsmsRahyabDll(ByVal cCommand As String)
            ' Same shape as GetSmsAsanak, one string out and nothing back; the explicit Public
            ' changes nothing, since class methods declared without a modifier are Public in VB as
            ' well.
            Me.Invoke("GetsmsRahyabDll", New Object() {cCommand})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetsmsRahyabDllAsync(ByVal cCommand As String)
            Me.GetsmsRahyabDllAsync(cCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetsmsRahyabDllAsync(ByVal cCommand As String, ByVal userState As Object)
            If (Me.GetsmsRahyabDllOperationCompleted Is Nothing) Then
                ' Assigned once per instance; later calls find the field set and skip this
                ' assignment.
                Me.GetsmsRahyabDllOperationCompleted = AddressOf Me.OnGetsmsRahyabDllOperationCompleted
            End If
            Me.InvokeAsync("GetsmsRahyabDll", New Object() {cCommand}, Me.GetsmsRahyabDllOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetsmsRahyabDllOperationCompleted(ByVal arg As Object)
            ' The guard reads the event backing field, so a handler removed before completion
            ' means nothing is raised.
            If (Not (Me.GetsmsRahyabDllCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetsmsRahyabDllCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivateCentral", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Function ActivateCentral(ByVal cUSername As String, ByVal cPassword As String, ByVal cDomainname As String, ByVal cSerial As String) As <System.Xml.Serialization.XmlElementAttribute("ActivateCentralResult")> String
            ' Four strings go out in the order cUSername, cPassword, cDomainname, cSerial; the
            ' reply is one string element named ActivateCentralResult.
            Dim results() As Object = Me.Invoke("ActivateCentral", New Object() {cUSername, cPassword, cDomainname, cSerial})
            ' Only the first result slot is read, and a Nothing value there is returned as Nothing
            ' rather than an empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ActivateCentralAsync(ByVal cUSername As String, ByVal cPassword As String, ByVal cDomainname As String, ByVal cSerial As String)
            Me.ActivateCentralAsync(cUSername, cPassword, cDomainname, cSerial, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ActivateCentralAsync(ByVal cUSername As String, ByVal cPassword As String, ByVal cDomainname As String, ByVal cSerial As String, ByVal userState As Object)
            If (Me.ActivateCentralOperationCompleted Is Nothing) Then
                Me.ActivateCentralOperationCompleted = AddressOf Me.OnActivateCentralOperationCompleted
            End If
            ' The argument order must match the blocking ActivateCentral for the request to bind
            ' the same way on the service.
            Me.InvokeAsync("ActivateCentral", New Object() {cUSername, cPassword, cDomainname, cSerial}, Me.ActivateCentralOperationCompleted, userState)
        End Sub
        
        Private Sub OnActivateCentralOperationCompleted(ByVal arg As Object)
            If (Not (Me.ActivateCentralCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The string reply reaches handlers through the Results array wrapped in
                ' ActivateCentralCompletedEventArgs.
                RaiseEvent ActivateCentralCompleted(Me, New ActivateCentralCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MoneybacktoUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Sub MoneybacktoUser(ByVal cCommand As String)
            ' One string is sent; the operation returns nothing, so a caller learns of failure
            ' only from an exception.
            Me.Invoke("MoneybacktoUser", New Object() {cCommand})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MoneybacktoUserAsync(ByVal cCommand As String)
            Me.MoneybacktoUserAsync(cCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MoneybacktoUserAsync(ByVal cCommand As String, ByVal userState As Object)
            If (Me.MoneybacktoUserOperationCompleted Is Nothing) Then
                Me.MoneybacktoUserOperationCompleted = AddressOf Me.OnMoneybacktoUserOperationCompleted
            End If
            ' Completion is reported later through OnMoneybacktoUserOperationCompleted with no
            ' result value.
            Me.InvokeAsync("MoneybacktoUser", New Object() {cCommand}, Me.MoneybacktoUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnMoneybacktoUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.MoneybacktoUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only error, cancel flag and token are passed, because this operation has no
                ' return value.
                RaiseEvent MoneybacktoUserCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WriteXMLS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Function WriteXMLS(ByVal cXMLS As String) As <System.Xml.Serialization.XmlElementAttribute("WriteXMLSResult")> String
            ' cXMLS is sent as an ordinary string element, so any markup inside it is escaped by
            ' the serializer as text rather than embedded as XML.
            Dim results() As Object = Me.Invoke("WriteXMLS", New Object() {cXMLS})
            ' The string reply comes from the WriteXMLSResult element; a Nothing there is returned
            ' unchanged.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub WriteXMLSAsync(ByVal cXMLS As String)
            Me.WriteXMLSAsync(cXMLS, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub WriteXMLSAsync(ByVal cXMLS As String, ByVal userState As Object)
            If (Me.WriteXMLSOperationCompleted Is Nothing) Then
                Me.WriteXMLSOperationCompleted = AddressOf Me.OnWriteXMLSOperationCompleted
            End If
            ' The single string is wrapped in a one-element array, the same way the blocking form
            ' builds it.
            Me.InvokeAsync("WriteXMLS", New Object() {cXMLS}, Me.WriteXMLSOperationCompleted, userState)
        End Sub
        
        Private Sub OnWriteXMLSOperationCompleted(ByVal arg As Object)
            If (Not (Me.WriteXMLSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The string reply is carried to handlers through Results; when nobody is
                ' subscribed it is discarded.
                RaiseEvent WriteXMLSCompleted(Me, New WriteXMLSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/FixSend", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Function FixSend(ByVal cCommand As String) As <System.Xml.Serialization.XmlElementAttribute("FixSendResult")> Integer
            ' One string goes out and an Integer comes back in the FixSendResult element.
            Dim results() As Object = Me.Invoke("FixSend", New Object() {cCommand})
            ' CType of a Nothing Object to Integer gives 0, so a missing value looks the same as a
            ' real zero.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub FixSendAsync(ByVal cCommand As String)
            Me.FixSendAsync(cCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub FixSendAsync(ByVal cCommand As String, ByVal userState As Object)
            If (Me.FixSendOperationCompleted Is Nothing) Then
                Me.FixSendOperationCompleted = AddressOf Me.OnFixSendOperationCompleted
            End If
            ' The outcome surfaces through FixSendCompleted once the service replies or the call
            ' fails.
            Me.InvokeAsync("FixSend", New Object() {cCommand}, Me.FixSendOperationCompleted, userState)
        End Sub
        
        Private Sub OnFixSendOperationCompleted(ByVal arg As Object)
            If (Not (Me.FixSendCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers read the Integer from the typed arguments built here from Results.
                RaiseEvent FixSendCompleted(Me, New FixSendCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/KillProccess", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Function KillProccess(ByVal cCommand As String) As <System.Xml.Serialization.XmlElementAttribute("KillProccessResult")> Integer
            ' Same shape as FixSend: one string out, one Integer back, read from the
            ' KillProccessResult element.
            Dim results() As Object = Me.Invoke("KillProccess", New Object() {cCommand})
            ' A Nothing reply converts to 0 under VB rules.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub KillProccessAsync(ByVal cCommand As String)
            Me.KillProccessAsync(cCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub KillProccessAsync(ByVal cCommand As String, ByVal userState As Object)
            If (Me.KillProccessOperationCompleted Is Nothing) Then
                Me.KillProccessOperationCompleted = AddressOf Me.OnKillProccessOperationCompleted
            End If
            ' Returns at once; the Integer arrives later in KillProccessCompleted.
            Me.InvokeAsync("KillProccess", New Object() {cCommand}, Me.KillProccessOperationCompleted, userState)
        End Sub
        
        Private Sub OnKillProccessOperationCompleted(ByVal arg As Object)
            If (Not (Me.KillProccessCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error is passed along rather than thrown, so handlers should check it before
                ' reading the Integer.
                RaiseEvent KillProccessCompleted(Me, New KillProccessCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/checkSendEmailToServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Function checkSendEmailToServer() As Boolean
            ' The empty array means no parameters are sent; the reply is one Boolean named
            ' checkSendEmailToServerResult.
            Dim results() As Object = Me.Invoke("checkSendEmailToServer", New Object(-1) {})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub checkSendEmailToServerAsync()
            Me.checkSendEmailToServerAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub checkSendEmailToServerAsync(ByVal userState As Object)
            ' The callback field's name starts with a lowercase letter, matching the operation
            ' name; the first call fills it and later calls reuse it.
            If (Me.checkSendEmailToServerOperationCompleted Is Nothing) Then
                Me.checkSendEmailToServerOperationCompleted = AddressOf Me.OncheckSendEmailToServerOperationCompleted
            End If
            ' Shares the zero-length argument form with the blocking call above.
            Me.InvokeAsync("checkSendEmailToServer", New Object(-1) {}, Me.checkSendEmailToServerOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckSendEmailToServerOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkSendEmailToServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Boolean reply reaches handlers through the typed arguments built from
                ' Results.
                RaiseEvent checkSendEmailToServerCompleted(Me, New checkSendEmailToServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetEmails", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Function GetEmails() As Boolean
            ' Takes no arguments and reads a Boolean from the GetEmailsResult element; a Nothing
            ' value converts to False.
            Dim results() As Object = Me.Invoke("GetEmails", New Object(-1) {})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetEmailsAsync()
            Me.GetEmailsAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetEmailsAsync(ByVal userState As Object)
            If (Me.GetEmailsOperationCompleted Is Nothing) Then
                Me.GetEmailsOperationCompleted = AddressOf Me.OnGetEmailsOperationCompleted
            End If
            ' The same empty argument array is used, with completion routed to
            ' OnGetEmailsOperationCompleted.
            Me.InvokeAsync("GetEmails", New Object(-1) {}, Me.GetEmailsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetEmailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetEmailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached; otherwise the Boolean result and any
                ' error from this call go unreported.
                RaiseEvent GetEmailsCompleted(Me, New GetEmailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
