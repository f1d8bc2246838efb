' Client-side SOAP proxy operations, sent over HTTP, for a remote service that deals with message
' ids, delivery reports, SMS text checks, incoming SMS records and faxes. Each operation has up to
' four parts. A blocking method passes its arguments by position to Invoke and casts the first
' returned element. Two Async overloads lazily create a shared callback delegate and pass it to
' InvokeAsync. A private handler runs when the call finishes and raises the matching Completed
' event with the result, error, cancellation flag and user state. The callback delegate fields and
' event backing fields are shared state kept on the class instance. A subscriber must be attached
' to a Completed event before its Async call starts, or that call's outcome is discarded.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VallatorWebRefrence
    
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion handler for the GetMessageDelivery1to1 operation; InvokeAsync passes it the
        ''' outcome as a plain Object.
        ''' </summary>
        Private Sub OnGetMessageDelivery1to1OperationCompleted(ByVal arg As Object)
            ' VB keeps a hidden backing field named after each event plus "Event", and it is
            ' Nothing while no handler is attached; in that case the outcome, including any error,
            ' is silently dropped.
            If (Not (Me.GetMessageDelivery1to1CompletedEvent) Is Nothing) Then
                ' The cast holds because InvokeAsync always calls this callback with
                ' InvokeCompletedEventArgs; any other argument type would throw
                ' InvalidCastException here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is the deserialized response array and is handed over whole so the typed
                ' args can expose the return value; when the call failed, Error is set and a
                ' subscriber must check it before reading any result.
                RaiseEvent GetMessageDelivery1to1Completed(Me, New GetMessageDelivery1to1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getMessageIds1to1", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMessageIds1to1(ByVal cUserName As String, ByVal cPassword As String, ByVal cDomainname As String, ByVal nCustomerid() As Long) As <System.Xml.Serialization.XmlElementAttribute("getMessageIds1to1Result")> Long()
            ' Invoke looks up this method's SOAP metadata by the name string, so the string must
            ' match the method name exactly. The array is serialized by position into the wrapped
            ' request, so its order must follow the parameter list: user name, password, domain
            ' name, then the Long array. A SOAP fault surfaces as a thrown SoapException.
            Dim results() As Object = Me.Invoke("getMessageIds1to1", New Object() {cUserName, cPassword, cDomainname, nCustomerid})
            ' Element 0 is the return value, and it is the only element because the operation has
            ' no ByRef parameters; the cast keeps the array returned by the service as-is.
            Return CType(results(0),Long())
        End Function
        
        '''<remarks/>
        Public Overloads Sub getMessageIds1to1Async(ByVal cUserName As String, ByVal cPassword As String, ByVal cDomainname As String, ByVal nCustomerid() As Long)
            ' Passes Nothing as userState, so calls made through this overload have no state
            ' object of their own and cannot be told apart by UserState in the completion event.
            Me.getMessageIds1to1Async(cUserName, cPassword, cDomainname, nCustomerid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getMessageIds1to1Async(ByVal cUserName As String, ByVal cPassword As String, ByVal cDomainname As String, ByVal nCustomerid() As Long, ByVal userState As Object)
            ' The delegate is created on first use and stored, so every later call on this
            ' instance reuses one SendOrPostCallback instead of building a new one.
            If (Me.getMessageIds1to1OperationCompleted Is Nothing) Then
                Me.getMessageIds1to1OperationCompleted = AddressOf Me.OngetMessageIds1to1OperationCompleted
            End If
            ' InvokeAsync returns at once, and the callback runs later on the synchronization
            ' context captured at this call, if one exists (for example a forms UI thread). A
            ' non-null userState must differ from every call still pending on this proxy, or
            ' InvokeAsync throws.
            Me.InvokeAsync("getMessageIds1to1", New Object() {cUserName, cPassword, cDomainname, nCustomerid}, Me.getMessageIds1to1OperationCompleted, userState)
        End Sub
        
        Private Sub OngetMessageIds1to1OperationCompleted(ByVal arg As Object)
            ' Same subscriber guard as the other handlers; without it, RaiseEvent would do nothing
            ' anyway, but the args object would still be built for no reader.
            If (Not (Me.getMessageIds1to1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args wrap the Long array returned by getMessageIds1to1, and that array
                ' is only meaningful when Error is Nothing and Cancelled is False.
                RaiseEvent getMessageIds1to1Completed(Me, New getMessageIds1to1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckValidMobileAll", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub CheckValidMobileAll(ByVal cCommand As String)
            ' The operation declares no return value, so the array that Invoke returns is
            ' discarded; failures still reach the caller as exceptions thrown from Invoke.
            Me.Invoke("CheckValidMobileAll", New Object() {cCommand})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckValidMobileAllAsync(ByVal cCommand As String)
            ' Convenience overload with no user state; overlapping calls are allowed but share the
            ' Nothing state.
            Me.CheckValidMobileAllAsync(cCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckValidMobileAllAsync(ByVal cCommand As String, ByVal userState As Object)
            ' Builds the callback once per proxy instance; repeated calls find the field already
            ' set and skip the assignment.
            If (Me.CheckValidMobileAllOperationCompleted Is Nothing) Then
                Me.CheckValidMobileAllOperationCompleted = AddressOf Me.OnCheckValidMobileAllOperationCompleted
            End If
            ' The single command string is the whole request body, and its format is whatever the
            ' caller supplies, since the proxy neither parses nor checks it.
            Me.InvokeAsync("CheckValidMobileAll", New Object() {cCommand}, Me.CheckValidMobileAllOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckValidMobileAllOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckValidMobileAllCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no result to carry, plain AsyncCompletedEventArgs is enough, and its Error
                ' and Cancelled properties are the only sign that the call failed.
                RaiseEvent CheckValidMobileAllCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SmsSentToServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SmsSentToServer(ByVal naccountUsesid As Integer) As String
            ' The Integer is boxed into the argument array and always written as an element, so a
            ' value of 0 is sent rather than left out.
            Dim results() As Object = Me.Invoke("SmsSentToServer", New Object() {naccountUsesid})
            ' The string reply comes back as element 0; an absent reply element deserializes to
            ' Nothing, so callers should handle Nothing as well as an empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SmsSentToServerAsync(ByVal naccountUsesid As Integer)
            ' Delegates to the full overload with Nothing state, so the completion event's
            ' UserState will be Nothing.
            Me.SmsSentToServerAsync(naccountUsesid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SmsSentToServerAsync(ByVal naccountUsesid As Integer, ByVal userState As Object)
            ' Lazily binds the callback field for SmsSentToServer, which every later asynchronous
            ' SmsSentToServer call then reuses.
            If (Me.SmsSentToServerOperationCompleted Is Nothing) Then
                Me.SmsSentToServerOperationCompleted = AddressOf Me.OnSmsSentToServerOperationCompleted
            End If
            ' The argument array has the same layout as the blocking call's, so both paths send an
            ' identical request.
            Me.InvokeAsync("SmsSentToServer", New Object() {naccountUsesid}, Me.SmsSentToServerOperationCompleted, userState)
        End Sub
        
        Private Sub OnSmsSentToServerOperationCompleted(ByVal arg As Object)
            If (Not (Me.SmsSentToServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args keep the response array, so the string result can be read from
                ' the event once Error is checked.
                RaiseEvent SmsSentToServerCompleted(Me, New SmsSentToServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SmsSentToServer1To1", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SmsSentToServer1To1(ByVal naccountid As Integer, ByVal cServerName As String) As String
            ' Sends the Integer account id first and the server name second, matching the declared
            ' parameter order that the wrapped request depends on.
            Dim results() As Object = Me.Invoke("SmsSentToServer1To1", New Object() {naccountid, cServerName})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SmsSentToServer1To1Async(ByVal naccountid As Integer, ByVal cServerName As String)
            ' Forwards both arguments unchanged and adds Nothing as state.
            Me.SmsSentToServer1To1Async(naccountid, cServerName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SmsSentToServer1To1Async(ByVal naccountid As Integer, ByVal cServerName As String, ByVal userState As Object)
            ' Same lazy delegate setup as the other operations, so a single handler instance
            ' serves all SmsSentToServer1To1 completions.
            If (Me.SmsSentToServer1To1OperationCompleted Is Nothing) Then
                Me.SmsSentToServer1To1OperationCompleted = AddressOf Me.OnSmsSentToServer1To1OperationCompleted
            End If
            ' A non-null userState also lets the caller tell apart several SmsSentToServer1To1
            ' requests that are in flight at the same time.
            Me.InvokeAsync("SmsSentToServer1To1", New Object() {naccountid, cServerName}, Me.SmsSentToServer1To1OperationCompleted, userState)
        End Sub
        
        Private Sub OnSmsSentToServer1To1OperationCompleted(ByVal arg As Object)
            If (Not (Me.SmsSentToServer1To1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised on the captured context, so a UI subscriber can update controls directly
                ' from this event.
                RaiseEvent SmsSentToServer1To1Completed(Me, New SmsSentToServer1To1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ShowError", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ShowError(ByVal cErrorCode As String, ByVal cLanShow As String) As String
            ' The error code and language arguments are sent as strings in that order; the proxy
            ' changes neither, so any lookup happens on the service side.
            Dim results() As Object = Me.Invoke("ShowError", New Object() {cErrorCode, cLanShow})
            ' Returns the service's text reply for the given code, unchanged; Nothing can result
            ' if the reply element is absent.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ShowErrorAsync(ByVal cErrorCode As String, ByVal cLanShow As String)
            ' Shorthand overload; the completion cannot be matched to a particular request by
            ' UserState.
            Me.ShowErrorAsync(cErrorCode, cLanShow, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ShowErrorAsync(ByVal cErrorCode As String, ByVal cLanShow As String, ByVal userState As Object)
            If (Me.ShowErrorOperationCompleted Is Nothing) Then
                Me.ShowErrorOperationCompleted = AddressOf Me.OnShowErrorOperationCompleted
            End If
            ' The shared ShowErrorOperationCompleted delegate carries the outcome back; userState
            ' passes through untouched so the event can return it.
            Me.InvokeAsync("ShowError", New Object() {cErrorCode, cLanShow}, Me.ShowErrorOperationCompleted, userState)
        End Sub
        
        Private Sub OnShowErrorOperationCompleted(ByVal arg As Object)
            If (Not (Me.ShowErrorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args give the subscriber the reply string along with the usual error
                ' and cancellation fields.
                RaiseEvent ShowErrorCompleted(Me, New ShowErrorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMessageLength", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMessageLength(ByVal cBody As String) As Integer
            ' The message body is sent whole; the length is computed by the service, not locally,
            ' so each check costs one network round trip.
            Dim results() As Object = Me.Invoke("GetMessageLength", New Object() {cBody})
            ' CType turns the boxed result back into Integer; if element 0 were Nothing, VB would
            ' convert it to 0, which would look the same as a real zero.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMessageLengthAsync(ByVal cBody As String)
            ' Wraps the full overload with Nothing as state.
            Me.GetMessageLengthAsync(cBody, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMessageLengthAsync(ByVal cBody As String, ByVal userState As Object)
            ' The delegate is created once per proxy and reused by every later GetMessageLength
            ' call.
            If (Me.GetMessageLengthOperationCompleted Is Nothing) Then
                Me.GetMessageLengthOperationCompleted = AddressOf Me.OnGetMessageLengthOperationCompleted
            End If
            ' The result reaches the caller only through GetMessageLengthCompleted, so a
            ' subscriber must be attached before this call.
            Me.InvokeAsync("GetMessageLength", New Object() {cBody}, Me.GetMessageLengthOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMessageLengthOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMessageLengthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Completion for the length query; the typed args expose the Integer from the
                ' response array.
                RaiseEvent GetMessageLengthCompleted(Me, New GetMessageLengthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUnicodeMessage", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUnicodeMessage(ByVal cBody As String) As Integer
            ' Like GetMessageLength, this sends the full body and returns an Integer computed by
            ' the service; the proxy adds no meaning of its own to the number.
            Dim results() As Object = Me.Invoke("GetUnicodeMessage", New Object() {cBody})
            ' Same Integer cast as GetMessageLength: a Nothing element would become 0, which looks
            ' the same as a genuine zero.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetUnicodeMessageAsync(ByVal cBody As String)
            ' No-state overload of the asynchronous form.
            Me.GetUnicodeMessageAsync(cBody, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetUnicodeMessageAsync(ByVal cBody As String, ByVal userState As Object)
            If (Me.GetUnicodeMessageOperationCompleted Is Nothing) Then
                Me.GetUnicodeMessageOperationCompleted = AddressOf Me.OnGetUnicodeMessageOperationCompleted
            End If
            ' Because the body can be large, the asynchronous form keeps the calling thread free
            ' while the request is sent and answered.
            Me.InvokeAsync("GetUnicodeMessage", New Object() {cBody}, Me.GetUnicodeMessageOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUnicodeMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUnicodeMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args carry the Integer result together with any error from the call.
                RaiseEvent GetUnicodeMessageCompleted(Me, New GetUnicodeMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSms", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSms(ByVal cFrom As String, ByVal cTo As String, ByVal cText As String, ByVal cEnterRed_Date As String, ByVal cStatus As String, ByVal cMessageId As String) As String
            ' Six strings are sent in a fixed order: sender, recipient, text, date, status and
            ' message id. The date is a string, so its format is decided entirely by the caller,
            ' and a swapped argument would be sent silently because every parameter has the same
            ' type.
            Dim results() As Object = Me.Invoke("GetSms", New Object() {cFrom, cTo, cText, cEnterRed_Date, cStatus, cMessageId})
            ' The service's string reply is returned unchanged.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSmsAsync(ByVal cFrom As String, ByVal cTo As String, ByVal cText As String, ByVal cEnterRed_Date As String, ByVal cStatus As String, ByVal cMessageId As String)
            ' Forwards all six strings in the same order and adds Nothing as state.
            Me.GetSmsAsync(cFrom, cTo, cText, cEnterRed_Date, cStatus, cMessageId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSmsAsync(ByVal cFrom As String, ByVal cTo As String, ByVal cText As String, ByVal cEnterRed_Date As String, ByVal cStatus As String, ByVal cMessageId As String, ByVal userState As Object)
            ' Lazily binds the handler that turns the raw completion into GetSmsCompleted.
            If (Me.GetSmsOperationCompleted Is Nothing) Then
                Me.GetSmsOperationCompleted = AddressOf Me.OnGetSmsOperationCompleted
            End If
            ' Uses the same argument order as the blocking GetSms call, so both paths send
            ' identical requests.
            Me.InvokeAsync("GetSms", New Object() {cFrom, cTo, cText, cEnterRed_Date, cStatus, cMessageId}, Me.GetSmsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSmsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSmsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The reply string is available through the typed args once the subscriber has
                ' checked Error.
                RaiseEvent GetSmsCompleted(Me, New GetSmsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendRecTocustomer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SendRecTocustomer(ByVal cCommand As String)
            ' A one-way style command: nothing comes back, so success can only be inferred from
            ' Invoke returning without an exception.
            Me.Invoke("SendRecTocustomer", New Object() {cCommand})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendRecTocustomerAsync(ByVal cCommand As String)
            ' Overload without state; several of these can be pending at once.
            Me.SendRecTocustomerAsync(cCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendRecTocustomerAsync(ByVal cCommand As String, ByVal userState As Object)
            ' Lazily sets the callback shared by all SendRecTocustomer asynchronous calls on this
            ' instance.
            If (Me.SendRecTocustomerOperationCompleted Is Nothing) Then
                Me.SendRecTocustomerOperationCompleted = AddressOf Me.OnSendRecTocustomerOperationCompleted
            End If
            ' The command string is passed through as is, and only the completion event tells the
            ' caller whether the call failed.
            Me.InvokeAsync("SendRecTocustomer", New Object() {cCommand}, Me.SendRecTocustomerOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendRecTocustomerOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendRecTocustomerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The plain event args carry no result, only error, cancellation and the caller's
                ' state.
                RaiseEvent SendRecTocustomerCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Sendtoc1Customer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Sendtoc1Customer(ByVal cAccountid As String)
            ' The account id travels as a string here, while SmsSentToServer1To1 takes an Integer;
            ' the proxy converts nothing, so the caller must format it as the service expects.
            Me.Invoke("Sendtoc1Customer", New Object() {cAccountid})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Sendtoc1CustomerAsync(ByVal cAccountid As String)
            ' Forwards to the stateful overload with Nothing.
            Me.Sendtoc1CustomerAsync(cAccountid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Sendtoc1CustomerAsync(ByVal cAccountid As String, ByVal userState As Object)
            If (Me.Sendtoc1CustomerOperationCompleted Is Nothing) Then
                ' One delegate per instance, built on the first asynchronous Sendtoc1Customer
                ' call.
                Me.Sendtoc1CustomerOperationCompleted = AddressOf Me.OnSendtoc1CustomerOperationCompleted
            End If
            ' Completion arrives through Sendtoc1CustomerCompleted; without a subscriber, any
            ' error from this call goes unseen.
            Me.InvokeAsync("Sendtoc1Customer", New Object() {cAccountid}, Me.Sendtoc1CustomerOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendtoc1CustomerOperationCompleted(ByVal arg As Object)
            If (Not (Me.Sendtoc1CustomerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised with plain AsyncCompletedEventArgs because the operation returns nothing.
                RaiseEvent Sendtoc1CustomerCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Getsms80", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Getsms80(ByVal cCommand As String)
            ' The command string is the only input and nothing is returned, so only an exception
            ' from Invoke signals trouble.
            Me.Invoke("Getsms80", New Object() {cCommand})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Getsms80Async(ByVal cCommand As String)
            ' No-state overload.
            Me.Getsms80Async(cCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Getsms80Async(ByVal cCommand As String, ByVal userState As Object)
            ' Lazy creation of the Getsms80 callback, reused on every later call.
            If (Me.Getsms80OperationCompleted Is Nothing) Then
                Me.Getsms80OperationCompleted = AddressOf Me.OnGetsms80OperationCompleted
            End If
            ' userState comes back unchanged in Getsms80Completed and is the only way to tell
            ' overlapping requests apart.
            Me.InvokeAsync("Getsms80", New Object() {cCommand}, Me.Getsms80OperationCompleted, userState)
        End Sub
        
        Private Sub OnGetsms80OperationCompleted(ByVal arg As Object)
            If (Not (Me.Getsms80CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only the error, cancellation flag and state reach the subscriber, since the
                ' operation has no return value.
                RaiseEvent Getsms80Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendDeltoCustomer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SendDeltoCustomer(ByVal cCommand As String)
            ' Sends the command and discards the response array, as the operation defines no
            ' result.
            Me.Invoke("SendDeltoCustomer", New Object() {cCommand})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendDeltoCustomerAsync(ByVal cCommand As String)
            ' Overload with Nothing as state.
            Me.SendDeltoCustomerAsync(cCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendDeltoCustomerAsync(ByVal cCommand As String, ByVal userState As Object)
            ' Builds the SendDeltoCustomer callback the first time it is needed.
            If (Me.SendDeltoCustomerOperationCompleted Is Nothing) Then
                Me.SendDeltoCustomerOperationCompleted = AddressOf Me.OnSendDeltoCustomerOperationCompleted
            End If
            ' Returns at once; any failure is reported later through the event's Error property
            ' rather than thrown here.
            Me.InvokeAsync("SendDeltoCustomer", New Object() {cCommand}, Me.SendDeltoCustomerOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendDeltoCustomerOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendDeltoCustomerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Plain completion args, because this operation returns no value.
                RaiseEvent SendDeltoCustomerCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendTocus1MobUses", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SendTocus1MobUses(ByVal cAccountid As String)
            ' Like Sendtoc1Customer, this takes the account id as a string and returns nothing.
            Me.Invoke("SendTocus1MobUses", New Object() {cAccountid})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendTocus1MobUsesAsync(ByVal cAccountid As String)
            ' Forwards with Nothing as state.
            Me.SendTocus1MobUsesAsync(cAccountid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendTocus1MobUsesAsync(ByVal cAccountid As String, ByVal userState As Object)
            ' Lazily binds the SendTocus1MobUses callback field.
            If (Me.SendTocus1MobUsesOperationCompleted Is Nothing) Then
                Me.SendTocus1MobUsesOperationCompleted = AddressOf Me.OnSendTocus1MobUsesOperationCompleted
            End If
            ' The argument layout matches the blocking call, so both forms send the same request.
            Me.InvokeAsync("SendTocus1MobUses", New Object() {cAccountid}, Me.SendTocus1MobUsesOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendTocus1MobUsesOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendTocus1MobUsesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised with plain args; subscribers learn only whether the call succeeded,
                ' failed or was cancelled.
                RaiseEvent SendTocus1MobUsesCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/vallatorDelivery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function vallatorDelivery(ByVal cCommand As String, ByVal cFormatSms As String, ByVal asid() As Long, ByVal nsmsstatus() As Integer, ByVal adate() As String) As <System.Xml.Serialization.XmlElementAttribute("vallatorDeliveryResult")> Long()
            ' Sends two strings followed by three arrays, each serialized as its own repeated
            ' element in this order. The proxy sends the arrays as given and does not check that
            ' their lengths agree.
            Dim results() As Object = Me.Invoke("vallatorDelivery", New Object() {cCommand, cFormatSms, asid, nsmsstatus, adate})
            ' The service's Long array is returned as deserialized, with no check against the
            ' length of the arrays that were sent.
            Return CType(results(0),Long())
        End Function
        
        '''<remarks/>
        Public Overloads Sub vallatorDeliveryAsync(ByVal cCommand As String, ByVal cFormatSms As String, ByVal asid() As Long, ByVal nsmsstatus() As Integer, ByVal adate() As String)
            ' Passes all five arguments through and adds Nothing as state.
            Me.vallatorDeliveryAsync(cCommand, cFormatSms, asid, nsmsstatus, adate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub vallatorDeliveryAsync(ByVal cCommand As String, ByVal cFormatSms As String, ByVal asid() As Long, ByVal nsmsstatus() As Integer, ByVal adate() As String, ByVal userState As Object)
            ' Creates the vallatorDelivery callback once and reuses it for later calls.
            If (Me.vallatorDeliveryOperationCompleted Is Nothing) Then
                Me.vallatorDeliveryOperationCompleted = AddressOf Me.OnvallatorDeliveryOperationCompleted
            End If
            ' The arrays are serialized when the request is sent, so a caller that changes them
            ' right after this call returns should not count on the old or the new contents being
            ' sent.
            Me.InvokeAsync("vallatorDelivery", New Object() {cCommand, cFormatSms, asid, nsmsstatus, adate}, Me.vallatorDeliveryOperationCompleted, userState)
        End Sub
        
        Private Sub OnvallatorDeliveryOperationCompleted(ByVal arg As Object)
            If (Not (Me.vallatorDeliveryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args carry the Long array result along with the error and cancellation
                ' fields.
                RaiseEvent vallatorDeliveryCompleted(Me, New vallatorDeliveryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeliveryEvent80", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub DeliveryEvent80(ByVal cCommand As String)
            ' A result-less command call; an exception from Invoke is the only signal of failure.
            Me.Invoke("DeliveryEvent80", New Object() {cCommand})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeliveryEvent80Async(ByVal cCommand As String)
            ' No-state overload.
            Me.DeliveryEvent80Async(cCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeliveryEvent80Async(ByVal cCommand As String, ByVal userState As Object)
            ' Lazy one-time setup of the DeliveryEvent80 callback.
            If (Me.DeliveryEvent80OperationCompleted Is Nothing) Then
                Me.DeliveryEvent80OperationCompleted = AddressOf Me.OnDeliveryEvent80OperationCompleted
            End If
            ' The outcome is reported only through DeliveryEvent80Completed.
            Me.InvokeAsync("DeliveryEvent80", New Object() {cCommand}, Me.DeliveryEvent80OperationCompleted, userState)
        End Sub
        
        Private Sub OnDeliveryEvent80OperationCompleted(ByVal arg As Object)
            If (Not (Me.DeliveryEvent80CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Plain completion args, because nothing is returned.
                RaiseEvent DeliveryEvent80Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendFax", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendFax(ByVal cUserName As String, ByVal cPassword As String, ByVal cDomainname As String, ByVal cFaxselect As String, ByVal cFaxnumber As String, ByVal cMobileno As String, ByVal m_SchedulDate As String) As String
            ' Seven strings are sent in declared order, with the credentials first and the
            ' schedule date last. The date is a plain string, so the caller chooses its format,
            ' and because all parameters share one type, a misordered call still compiles.
            Dim results() As Object = Me.Invoke("SendFax", New Object() {cUserName, cPassword, cDomainname, cFaxselect, cFaxnumber, cMobileno, m_SchedulDate})
            ' The string reply from the fax request is returned as is.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SendFaxAsync(ByVal cUserName As String, ByVal cPassword As String, ByVal cDomainname As String, ByVal cFaxselect As String, ByVal cFaxnumber As String, ByVal cMobileno As String, ByVal m_SchedulDate As String)
            ' Forwards the seven strings unchanged with Nothing as state.
            Me.SendFaxAsync(cUserName, cPassword, cDomainname, cFaxselect, cFaxnumber, cMobileno, m_SchedulDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendFaxAsync(ByVal cUserName As String, ByVal cPassword As String, ByVal cDomainname As String, ByVal cFaxselect As String, ByVal cFaxnumber As String, ByVal cMobileno As String, ByVal m_SchedulDate As String, ByVal userState As Object)
            ' Builds the SendFax callback on first use.
            If (Me.SendFaxOperationCompleted Is Nothing) Then
                Me.SendFaxOperationCompleted = AddressOf Me.OnSendFaxOperationCompleted
            End If
            ' Uses the same seven-element layout as the blocking SendFax, so both paths produce
            ' the same request.
            Me.InvokeAsync("SendFax", New Object() {cUserName, cPassword, cDomainname, cFaxselect, cFaxnumber, cMobileno, m_SchedulDate}, Me.SendFaxOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendFaxOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendFaxCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The reply string reaches the subscriber through the typed args.
                RaiseEvent SendFaxCompleted(Me, New SendFaxCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AutoFax", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub AutoFax(ByVal nAccountusesid As Integer)
            ' Sends only the Integer id and expects no result; an exception from Invoke is the
            ' only sign of failure.
            Me.Invoke("AutoFax", New Object() {nAccountusesid})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AutoFaxAsync(ByVal nAccountusesid As Integer)
            ' Overload that passes Nothing as state.
            Me.AutoFaxAsync(nAccountusesid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AutoFaxAsync(ByVal nAccountusesid As Integer, ByVal userState As Object)
            ' Lazily binds the AutoFax callback field to OnAutoFaxOperationCompleted, so later
            ' calls reuse the same delegate.
            If (Me.AutoFaxOperationCompleted Is Nothing) Then
                Me.AutoFaxOperationCompleted = AddressOf Me.OnAutoFaxOperationCompleted
            End If
            ' Returns at once; the callback bound above receives the outcome when the request
            ' finishes.
            Me.InvokeAsync("AutoFax", New Object() {nAccountusesid}, Me.AutoFaxOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
