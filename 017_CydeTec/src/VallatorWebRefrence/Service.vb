' Calls a SOAP web service over HTTP through a client class built on SoapHttpClientProtocol. The
' endpoint address comes from application settings when the object is constructed. One private
' flag records whether UseDefaultCredentials was chosen by the caller or only defaulted for a
' local file-system endpoint. The shadowed Url and UseDefaultCredentials properties read and
' update that flag, so changing the address can undo a default that was never asked for.
' Per-operation callback fields and public Completed events are declared side by side, matched by
' name, for reporting the end of asynchronous calls.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VallatorWebRefrence
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One SendOrPostCallback field per service operation, each named after the Completed event
        ''' of the same operation declared further down; none is assigned in the code here, so all
        ''' start as Nothing.
        ''' </summary>
        Private Deliver1RowOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InitializeReceiveOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ArziabiOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FaxTransactionNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConfirmSendsmsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSmsAsanakOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetsmsRahyabDllOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActivateCentralOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MoneybacktoUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WriteXMLSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FixSendOperationCompleted As System.Threading.SendOrPostCallback
        
        Private KillProccessOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkSendEmailToServerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetEmailsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendAreaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendSmsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckFeeSmsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendSms1To1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDeliveryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ChangePasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetuserInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDeliveryWithGetidOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReceivesmsLowLevelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReceiveSmsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ChangeReceiveNoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SmsTrySendToServerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SmsTrySendToServer1To1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMessageDelivery1to1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMessageIds1to1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckValidMobileAllOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SmsSentToServerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SmsSentToServer1To1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ShowErrorOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMessageLengthOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUnicodeMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSmsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendRecTocustomerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private Sendtoc1CustomerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private Getsms80OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendDeltoCustomerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendTocus1MobUsesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private vallatorDeliveryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeliveryEvent80OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendFaxOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AutoFaxOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FaxTransactionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private datagatherOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MatchgraphOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MatchOperationCompleted As System.Threading.SendOrPostCallback
        
        Private Getdelivery1To1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckDeliverFromServerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkSendsmsToServerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkSendsmsToServermagfa1To1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckRealDeliveyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendmailtoserverOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendmailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DivertsmsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendHttpAutoAnswerOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor turned on default credentials itself for a local
        ''' file-system URL. Any write through the UseDefaultCredentials property makes it True,
        ''' which stops the Url setter from turning credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The settings URL is assigned through the shadowed Url setter, so the setter's check runs
        ''' first, while the flag still holds its initial False, before the local-file test below
        ''' decides the credential default.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.CydeTec_VallatorWebRefrence_Service
            ' For a local file-system endpoint, default credentials are enabled by writing the
            ' shadowed property, which sets the flag True. The next line must therefore reset it
            ' to False to mark the choice as implicit; swapping the two lines would leave the flag
            ' True and disable the later reset in the Url setter.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote endpoint counts as an explicit choice, so later Url changes never alter
                ' the credential setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base property so the credential rule runs; code holding the object through a
        ''' SoapHttpClientProtocol reference reaches the base Url instead and skips that rule.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are dropped only when all three hold: the current URL is local, the
                ' flag is False, and the new value is not local. Example: constructed with a local
                ' URL, then Url set to a remote address, gives UseDefaultCredentials False; set
                ' UseDefaultCredentials True first and the same change keeps it True. Writing
                ' MyBase.UseDefaultCredentials here leaves the flag untouched, so the drop stays
                ' implicit.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any write, True or False, counts as explicit and freezes the setting against later Url
        ''' changes.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each event pairs with the callback field of the same operation name above; its delegate
        ''' type fixes the handler signature that subscribers must match.
        ''' </summary>
        Public Event Deliver1RowCompleted As Deliver1RowCompletedEventHandler
        
        Public Event InitializeReceiveCompleted As InitializeReceiveCompletedEventHandler
        
        Public Event ArziabiCompleted As ArziabiCompletedEventHandler
        
        Public Event FaxTransactionNewCompleted As FaxTransactionNewCompletedEventHandler
        
        Public Event ConfirmSendsmsCompleted As ConfirmSendsmsCompletedEventHandler
        
        Public Event GetSmsAsanakCompleted As GetSmsAsanakCompletedEventHandler
        
        Public Event GetsmsRahyabDllCompleted As GetsmsRahyabDllCompletedEventHandler
        
    End Class
    
End Namespace
