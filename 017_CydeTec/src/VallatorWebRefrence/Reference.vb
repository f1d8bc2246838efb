' Client-side proxy for a SOAP web service: each remote operation has a blocking method that calls
' Invoke with the operation name and an argument array. Each operation also has a pair of
' asynchronous overloads that call InvokeAsync and report back through a per-operation completion
' event. The asynchronous path runs in a fixed order. The overload caches a callback delegate in a
' field on first use, InvokeAsync sends the request, and the cached private handler turns the
' framework's InvokeCompletedEventArgs into either a plain AsyncCompletedEventArgs (operations
' with no return value) or a typed event-args class. The typed classes keep the raw results array
' and expose its first element through a Result property that rethrows the call's error or
' cancellation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VallatorWebRefrence
    
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for the AutoFax asynchronous call. AutoFaxCompletedEvent is the
        ''' backing field Visual Basic keeps for the AutoFaxCompleted event, so the Nothing test
        ''' skips building event arguments when no handler is attached.
        ''' </summary>
        Private Sub OnAutoFaxOperationCompleted(ByVal arg As Object)
            If (Not (Me.AutoFaxCompletedEvent) Is Nothing) Then
                ' The framework hands this callback an InvokeCompletedEventArgs typed as Object,
                ' so the cast is needed to reach Error, Cancelled and UserState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No results are forwarded, only the error, the cancel flag and the caller's
                ' state. Listeners must check Error before treating the call as successful.
                RaiseEvent AutoFaxCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/FaxTransaction", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub FaxTransaction(ByVal nFaxUsesid As Integer)
            ' Invoke finds this operation's SOAP description through the method name string, so
            ' the string must stay equal to the method name. The array must list the parameters in
            ' declaration order. A failed call surfaces here as an exception, and the returned
            ' array is ignored because the operation has no result.
            Me.Invoke("FaxTransaction", New Object() {nFaxUsesid})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub FaxTransactionAsync(ByVal nFaxUsesid As Integer)
            ' Passing Nothing as userState means completions of this call carry no state to tell
            ' them apart from other FaxTransaction calls, and CancelAsync cannot single it out.
            Me.FaxTransactionAsync(nFaxUsesid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub FaxTransactionAsync(ByVal nFaxUsesid As Integer, ByVal userState As Object)
            ' The delegate is created on the first asynchronous call and reused by every later
            ' FaxTransaction call on this instance, so each completion reaches the same handler.
            If (Me.FaxTransactionOperationCompleted Is Nothing) Then
                Me.FaxTransactionOperationCompleted = AddressOf Me.OnFaxTransactionOperationCompleted
            End If
            ' InvokeAsync returns before the server answers. The outcome arrives later through
            ' OnFaxTransactionOperationCompleted, which receives the same userState in its
            ' InvokeCompletedEventArgs.
            Me.InvokeAsync("FaxTransaction", New Object() {nFaxUsesid}, Me.FaxTransactionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the framework completion into the FaxTransactionCompleted event. Nothing is raised
        ''' while the event's backing field is Nothing, that is, while no handler is attached.
        ''' </summary>
        Private Sub OnFaxTransactionOperationCompleted(ByVal arg As Object)
            If (Not (Me.FaxTransactionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' As an operation without a return value, only error, cancellation and state reach
                ' subscribers.
                RaiseEvent FaxTransactionCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/datagather", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function datagather(ByVal naccountusesid As Integer, ByVal lsms As Boolean) As Boolean
            ' results holds the values read from the response. For this wrapped call, element 0 is
            ' the single Boolean the server returns; a response of true yields results(0) = True.
            Dim results() As Object = Me.Invoke("datagather", New Object() {naccountusesid, lsms})
            ' CType converts the boxed element to the Boolean the caller receives.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub datagatherAsync(ByVal naccountusesid As Integer, ByVal lsms As Boolean)
            ' Forwards to the three-argument overload with Nothing as state, so the callback
            ' set-up and the request exist in only one place.
            Me.datagatherAsync(naccountusesid, lsms, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub datagatherAsync(ByVal naccountusesid As Integer, ByVal lsms As Boolean, ByVal userState As Object)
            ' The delegate is built once per instance and reused by later datagather calls.
            If (Me.datagatherOperationCompleted Is Nothing) Then
                Me.datagatherOperationCompleted = AddressOf Me.OndatagatherOperationCompleted
            End If
            ' Both values are placed in signature order, account id first and the lsms flag
            ' second. The service maps arguments by position, so swapping them would send each
            ' value as the wrong parameter.
            Me.InvokeAsync("datagather", New Object() {naccountusesid, lsms}, Me.datagatherOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Unlike the handlers for operations without a result, this one passes invokeArgs.Results
        ''' on, so subscribers can read the Boolean outcome.
        ''' </summary>
        Private Sub OndatagatherOperationCompleted(ByVal arg As Object)
            If (Not (Me.datagatherCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' datagatherCompletedEventArgs receives the whole results array, and its Result
                ' property is expected to read element 0.
                RaiseEvent datagatherCompleted(Me, New datagatherCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Matchgraph", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Matchgraph(ByVal cDomainname As String, ByVal cUsername As String, ByVal cpassword As String, ByVal nmatchid As Integer) As String
            ' Credentials and the match id travel as four positional arguments with cDomainname
            ' first. Sendmail puts the user name first instead, so each call site must follow its
            ' own signature.
            Dim results() As Object = Me.Invoke("Matchgraph", New Object() {cDomainname, cUsername, cpassword, nmatchid})
            ' The first result element is the server's String reply, handed back unchanged.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MatchgraphAsync(ByVal cDomainname As String, ByVal cUsername As String, ByVal cpassword As String, ByVal nmatchid As Integer)
            ' Same values with Nothing as state, passed to the full overload.
            Me.MatchgraphAsync(cDomainname, cUsername, cpassword, nmatchid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MatchgraphAsync(ByVal cDomainname As String, ByVal cUsername As String, ByVal cpassword As String, ByVal nmatchid As Integer, ByVal userState As Object)
            ' Lazy creation of the shared callback keeps a single handler for all Matchgraph calls
            ' on this instance.
            If (Me.MatchgraphOperationCompleted Is Nothing) Then
                Me.MatchgraphOperationCompleted = AddressOf Me.OnMatchgraphOperationCompleted
            End If
            ' The argument order must match the blocking Matchgraph call, because both go through
            ' the same operation name.
            Me.InvokeAsync("Matchgraph", New Object() {cDomainname, cUsername, cpassword, nmatchid}, Me.MatchgraphOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises MatchgraphCompleted with typed arguments when at least one handler is attached.
        ''' </summary>
        Private Sub OnMatchgraphOperationCompleted(ByVal arg As Object)
            If (Not (Me.MatchgraphCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array goes to MatchgraphCompletedEventArgs, where the String reply
                ' can be read after checking Error.
                RaiseEvent MatchgraphCompleted(Me, New MatchgraphCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Match", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Match(ByVal naccountusesid As Long) As Boolean
            ' naccountusesid is a Long here, while the other operations take Integer account ids.
            ' The value is sent as a 64-bit number, and Integer arguments widen to it implicitly.
            Dim results() As Object = Me.Invoke("Match", New Object() {naccountusesid})
            ' Element 0 is converted to the Boolean match outcome.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MatchAsync(ByVal naccountusesid As Long)
            ' Forwards with no state object.
            Me.MatchAsync(naccountusesid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MatchAsync(ByVal naccountusesid As Long, ByVal userState As Object)
            ' Caches the completion callback on the first asynchronous Match call.
            If (Me.MatchOperationCompleted Is Nothing) Then
                Me.MatchOperationCompleted = AddressOf Me.OnMatchOperationCompleted
            End If
            ' The Long id is boxed as Long, which keeps the 64-bit type on the wire.
            Me.InvokeAsync("Match", New Object() {naccountusesid}, Me.MatchOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises MatchCompleted only when a handler is attached, forwarding the results array.
        ''' </summary>
        Private Sub OnMatchOperationCompleted(ByVal arg As Object)
            If (Not (Me.MatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' MatchCompletedEventArgs wraps Results together with the error, cancel flag and
                ' state of this call.
                RaiseEvent MatchCompleted(Me, New MatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Getdelivery1To1", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Getdelivery1To1(ByVal cCommand As String, ByVal nTypesms As Integer)
            ' Sends a command string and an integer type. No response value is read, so success is
            ' signalled only by the absence of an exception.
            Me.Invoke("Getdelivery1To1", New Object() {cCommand, nTypesms})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Getdelivery1To1Async(ByVal cCommand As String, ByVal nTypesms As Integer)
            ' Short overload with Nothing as state.
            Me.Getdelivery1To1Async(cCommand, nTypesms, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub Getdelivery1To1Async(ByVal cCommand As String, ByVal nTypesms As Integer, ByVal userState As Object)
            ' Builds the callback delegate only when the field is still empty.
            If (Me.Getdelivery1To1OperationCompleted Is Nothing) Then
                Me.Getdelivery1To1OperationCompleted = AddressOf Me.OnGetdelivery1To1OperationCompleted
            End If
            ' Starts the request and returns at once, so any failure is reported through
            ' Getdelivery1To1Completed rather than thrown here.
            Me.InvokeAsync("Getdelivery1To1", New Object() {cCommand, nTypesms}, Me.Getdelivery1To1OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for Getdelivery1To1. It reports only status, because the operation
        ''' has no result.
        ''' </summary>
        Private Sub OnGetdelivery1To1OperationCompleted(ByVal arg As Object)
            If (Not (Me.Getdelivery1To1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error holds any SOAP fault or transport failure from the call.
                RaiseEvent Getdelivery1To1Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckDeliverFromServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckDeliverFromServer(ByVal nAccountUsesid As Integer, ByVal ntypeSms As Integer) As String
            ' Sends an account id and a type and returns the String reply taken from results(0).
            Dim results() As Object = Me.Invoke("CheckDeliverFromServer", New Object() {nAccountUsesid, ntypeSms})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CheckDeliverFromServerAsync(ByVal nAccountUsesid As Integer, ByVal ntypeSms As Integer)
            ' Forwards with Nothing as state.
            Me.CheckDeliverFromServerAsync(nAccountUsesid, ntypeSms, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckDeliverFromServerAsync(ByVal nAccountUsesid As Integer, ByVal ntypeSms As Integer, ByVal userState As Object)
            ' Reuses one cached callback for every CheckDeliverFromServer call on this instance.
            If (Me.CheckDeliverFromServerOperationCompleted Is Nothing) Then
                Me.CheckDeliverFromServerOperationCompleted = AddressOf Me.OnCheckDeliverFromServerOperationCompleted
            End If
            ' Arguments go in declaration order, account id then type.
            Me.InvokeAsync("CheckDeliverFromServer", New Object() {nAccountUsesid, ntypeSms}, Me.CheckDeliverFromServerOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises the typed completion event only when subscribers exist.
        ''' </summary>
        Private Sub OnCheckDeliverFromServerOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckDeliverFromServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The String reply travels inside Results to
                ' CheckDeliverFromServerCompletedEventArgs.
                RaiseEvent CheckDeliverFromServerCompleted(Me, New CheckDeliverFromServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/checkSendsmsToServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub checkSendsmsToServer(ByVal cCommand As String, ByVal ndis As Integer)
            ' Blocking call with a command string and the integer ndis. Nothing is returned, so
            ' only an exception reports failure.
            Me.Invoke("checkSendsmsToServer", New Object() {cCommand, ndis})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub checkSendsmsToServerAsync(ByVal cCommand As String, ByVal ndis As Integer)
            ' Forwards with Nothing as state.
            Me.checkSendsmsToServerAsync(cCommand, ndis, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub checkSendsmsToServerAsync(ByVal cCommand As String, ByVal ndis As Integer, ByVal userState As Object)
            ' Lazy set-up of the completion delegate, shared by later calls.
            If (Me.checkSendsmsToServerOperationCompleted Is Nothing) Then
                Me.checkSendsmsToServerOperationCompleted = AddressOf Me.OncheckSendsmsToServerOperationCompleted
            End If
            ' Asynchronous start; the completion event reports the outcome.
            Me.InvokeAsync("checkSendsmsToServer", New Object() {cCommand, ndis}, Me.checkSendsmsToServerOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Translates the completion for checkSendsmsToServer subscribers.
        ''' </summary>
        Private Sub OncheckSendsmsToServerOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkSendsmsToServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only error, cancellation and state are reported, because the operation has no
                ' result.
                RaiseEvent checkSendsmsToServerCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/checkSendsmsToServermagfa1To1", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub checkSendsmsToServermagfa1To1(ByVal cCommand As String, ByVal cServername As String)
            ' Sends a command together with a server name as two strings in this order; no reply
            ' value is read.
            Me.Invoke("checkSendsmsToServermagfa1To1", New Object() {cCommand, cServername})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub checkSendsmsToServermagfa1To1Async(ByVal cCommand As String, ByVal cServername As String)
            ' Forwards with Nothing as state.
            Me.checkSendsmsToServermagfa1To1Async(cCommand, cServername, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub checkSendsmsToServermagfa1To1Async(ByVal cCommand As String, ByVal cServername As String, ByVal userState As Object)
            ' The delegate field stays Nothing until the first asynchronous call of this
            ' operation.
            If (Me.checkSendsmsToServermagfa1To1OperationCompleted Is Nothing) Then
                Me.checkSendsmsToServermagfa1To1OperationCompleted = AddressOf Me.OncheckSendsmsToServermagfa1To1OperationCompleted
            End If
            ' The array order, command then server name, must match the blocking variant.
            Me.InvokeAsync("checkSendsmsToServermagfa1To1", New Object() {cCommand, cServername}, Me.checkSendsmsToServermagfa1To1OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises the completion event for this operation when a handler is attached.
        ''' </summary>
        Private Sub OncheckSendsmsToServermagfa1To1OperationCompleted(ByVal arg As Object)
            If (Not (Me.checkSendsmsToServermagfa1To1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Status-only arguments, because no result comes back.
                RaiseEvent checkSendsmsToServermagfa1To1Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckRealDelivey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub CheckRealDelivey(ByVal cCommand As String, ByVal ntypesms As Integer)
            ' Sends a command and an integer type, with no reply value read back.
            Me.Invoke("CheckRealDelivey", New Object() {cCommand, ntypesms})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckRealDeliveyAsync(ByVal cCommand As String, ByVal ntypesms As Integer)
            ' Forwards with Nothing as state.
            Me.CheckRealDeliveyAsync(cCommand, ntypesms, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckRealDeliveyAsync(ByVal cCommand As String, ByVal ntypesms As Integer, ByVal userState As Object)
            ' Creates the callback once and reuses it.
            If (Me.CheckRealDeliveyOperationCompleted Is Nothing) Then
                Me.CheckRealDeliveyOperationCompleted = AddressOf Me.OnCheckRealDeliveyOperationCompleted
            End If
            ' The operation name string must match CheckRealDelivey exactly, including its
            ' spelling, because the call is resolved by that name.
            Me.InvokeAsync("CheckRealDelivey", New Object() {cCommand, ntypesms}, Me.CheckRealDeliveyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler that skips work when no subscriber is attached.
        ''' </summary>
        Private Sub OnCheckRealDeliveyOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckRealDeliveyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Subscribers see only Error, Cancelled and UserState.
                RaiseEvent CheckRealDeliveyCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Sendmailtoserver", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Sendmailtoserver(ByVal nSendmailid As Long) As Boolean
            ' The mail id is a Long, and the server's Boolean reply comes back at results(0).
            Dim results() As Object = Me.Invoke("Sendmailtoserver", New Object() {nSendmailid})
            ' Converts that element to the Boolean result.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SendmailtoserverAsync(ByVal nSendmailid As Long)
            ' Forwards with Nothing as state.
            Me.SendmailtoserverAsync(nSendmailid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendmailtoserverAsync(ByVal nSendmailid As Long, ByVal userState As Object)
            ' Caches the callback the first time this operation runs asynchronously.
            If (Me.SendmailtoserverOperationCompleted Is Nothing) Then
                Me.SendmailtoserverOperationCompleted = AddressOf Me.OnSendmailtoserverOperationCompleted
            End If
            ' Starts the call; the Boolean reply later reaches SendmailtoserverCompleted.
            Me.InvokeAsync("Sendmailtoserver", New Object() {nSendmailid}, Me.SendmailtoserverOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards completions only when a handler is attached.
        ''' </summary>
        Private Sub OnSendmailtoserverOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendmailtoserverCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed on, so SendmailtoserverCompletedEventArgs can expose the
                ' Boolean outcome.
                RaiseEvent SendmailtoserverCompleted(Me, New SendmailtoserverCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Sendmail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Sendmail(ByVal cUsername As String, ByVal cpassword As String, ByVal cDomainname As String, ByVal cSendername As String, ByVal cTo As String, ByVal csubject As String, ByVal nSendmailid As Long) As Boolean
            ' Seven values are sent in a fixed order: user name, password, domain, sender name,
            ' recipient, subject, then the Long mail id. The reply is a single Boolean at
            ' results(0).
            Dim results() As Object = Me.Invoke("Sendmail", New Object() {cUsername, cpassword, cDomainname, cSendername, cTo, csubject, nSendmailid})
            ' Converts the reply element to Boolean.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SendmailAsync(ByVal cUsername As String, ByVal cpassword As String, ByVal cDomainname As String, ByVal cSendername As String, ByVal cTo As String, ByVal csubject As String, ByVal nSendmailid As Long)
            ' Passes all seven values on, with Nothing as state.
            Me.SendmailAsync(cUsername, cpassword, cDomainname, cSendername, cTo, csubject, nSendmailid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendmailAsync(ByVal cUsername As String, ByVal cpassword As String, ByVal cDomainname As String, ByVal cSendername As String, ByVal cTo As String, ByVal csubject As String, ByVal nSendmailid As Long, ByVal userState As Object)
            ' Lazily creates the single Sendmail completion callback.
            If (Me.SendmailOperationCompleted Is Nothing) Then
                Me.SendmailOperationCompleted = AddressOf Me.OnSendmailOperationCompleted
            End If
            ' The array must keep the same seven-value order as the blocking Sendmail call.
            Me.InvokeAsync("Sendmail", New Object() {cUsername, cpassword, cDomainname, cSendername, cTo, csubject, nSendmailid}, Me.SendmailOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SendmailCompleted when subscribers exist.
        ''' </summary>
        Private Sub OnSendmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed arguments carry Results, so the Boolean reply can be read after the
                ' error check.
                RaiseEvent SendmailCompleted(Me, New SendmailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Divertsms", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Divertsms(ByVal nAccountusesid As Integer)
            ' Sends one Integer account id; no reply value is read.
            Me.Invoke("Divertsms", New Object() {nAccountusesid})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DivertsmsAsync(ByVal nAccountusesid As Integer)
            ' Forwards with Nothing as state.
            Me.DivertsmsAsync(nAccountusesid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DivertsmsAsync(ByVal nAccountusesid As Integer, ByVal userState As Object)
            ' One cached delegate per instance for Divertsms completions.
            If (Me.DivertsmsOperationCompleted Is Nothing) Then
                Me.DivertsmsOperationCompleted = AddressOf Me.OnDivertsmsOperationCompleted
            End If
            ' Returns at once; the outcome arrives through DivertsmsCompleted.
            Me.InvokeAsync("Divertsms", New Object() {nAccountusesid}, Me.DivertsmsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for Divertsms, skipped when nobody listens.
        ''' </summary>
        Private Sub OnDivertsmsOperationCompleted(ByVal arg As Object)
            If (Not (Me.DivertsmsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Status-only arguments, because no result exists.
                RaiseEvent DivertsmsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendHttpAutoAnswer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SendHttpAutoAnswer(ByVal nAccountusesid As Integer, ByVal cpath As String)
            ' Sends an account id and a path string in this order, without reading a reply.
            Me.Invoke("SendHttpAutoAnswer", New Object() {nAccountusesid, cpath})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendHttpAutoAnswerAsync(ByVal nAccountusesid As Integer, ByVal cpath As String)
            ' Forwards with Nothing as state.
            Me.SendHttpAutoAnswerAsync(nAccountusesid, cpath, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendHttpAutoAnswerAsync(ByVal nAccountusesid As Integer, ByVal cpath As String, ByVal userState As Object)
            ' Creates the callback on first use.
            If (Me.SendHttpAutoAnswerOperationCompleted Is Nothing) Then
                Me.SendHttpAutoAnswerOperationCompleted = AddressOf Me.OnSendHttpAutoAnswerOperationCompleted
            End If
            ' Arguments keep the blocking overload's order, id then path.
            Me.InvokeAsync("SendHttpAutoAnswer", New Object() {nAccountusesid, cpath}, Me.SendHttpAutoAnswerOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SendHttpAutoAnswerCompleted when a handler is attached.
        ''' </summary>
        Private Sub OnSendHttpAutoAnswerOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendHttpAutoAnswerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only error, cancellation and state are reported.
                RaiseEvent SendHttpAutoAnswerCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Shadows hides the base method on this type but only forwards to it, so the pending
            ' call started with this userState is cancelled and its completion event reports
            ' Cancelled as True.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a service URL points at this machine: only the host localhost, in any
        ''' letter case, combined with a port of 1024 or higher counts. Host LOCALHOST on port 8080
        ''' returns True, while localhost on the default HTTP port 80 returns False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or the String.Empty instance returns False before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws for a relative or malformed string, so callers must pass
            ' an absolute URL.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must hold. A high port on another host, or localhost on a port below
            ' 1024, falls through to False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class Deliver1RowCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results array from the completed call. Result reads only element 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor, so only code in this assembly creates these arguments. Error, cancel
        ''' flag and state go to the base class, where RaiseExceptionIfNecessary checks them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error when
                ' the call failed, or an InvalidOperationException when it was cancelled. Result
                ' can therefore be read only after success.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is returned as a String.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class InitializeReceiveCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array kept for the Boolean Result property.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Stores the array after the base class has taken the status values.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Reading Result on a failed or cancelled call throws here instead of returning a
                ' default.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is converted to Boolean.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ArziabiCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array; only its first element is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same construction as the other argument classes: status to the base, results kept
        ''' locally.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Guard that turns a recorded error or cancellation into an exception.
                Me.RaiseExceptionIfNecessary
                ' Converts element 0 to Boolean.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ActivateCentralCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw results for the String Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor that keeps the array reference passed in.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Failure and cancellation surface as exceptions before the array is touched.
                Me.RaiseExceptionIfNecessary
                ' Returns element 0 as a String.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class WriteXMLSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results captured at completion.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Passes error, cancelled and state to the base class and keeps the array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Rethrows the call's error or cancellation first.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is returned as a String.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class FixSendCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for an Integer outcome.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Keeps the array; status lives in the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws when the call failed or was cancelled, so no default Integer is ever
                ' returned in those cases.
                Me.RaiseExceptionIfNecessary
                ' Converts element 0 to Integer.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class KillProccessCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results array holding the Integer reply at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor shared in shape with the other argument classes.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Guard against reading the value of a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is converted to Integer.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class checkSendEmailToServerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for a Boolean reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Status goes to the base class and the array is kept here.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Raises the stored error or the cancellation before the value is read.
                Me.RaiseExceptionIfNecessary
                ' Returns element 0 as Boolean.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
End Namespace
