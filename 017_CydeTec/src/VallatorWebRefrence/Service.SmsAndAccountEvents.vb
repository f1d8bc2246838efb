Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VallatorWebRefrence
    
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Event ActivateCentralCompleted As ActivateCentralCompletedEventHandler
        
        '''<remarks/>
        Public Event MoneybacktoUserCompleted As MoneybacktoUserCompletedEventHandler
        
        '''<remarks/>
        Public Event WriteXMLSCompleted As WriteXMLSCompletedEventHandler
        
        '''<remarks/>
        Public Event FixSendCompleted As FixSendCompletedEventHandler
        
        '''<remarks/>
        Public Event KillProccessCompleted As KillProccessCompletedEventHandler
        
        '''<remarks/>
        Public Event checkSendEmailToServerCompleted As checkSendEmailToServerCompletedEventHandler
        
        '''<remarks/>
        Public Event GetEmailsCompleted As GetEmailsCompletedEventHandler
        
        '''<remarks/>
        Public Event SendAreaCompleted As SendAreaCompletedEventHandler
        
        '''<remarks/>
        Public Event SendSmsCompleted As SendSmsCompletedEventHandler
        
        '''<remarks/>
        Public Event CheckFeeSmsCompleted As CheckFeeSmsCompletedEventHandler
        
        '''<remarks/>
        Public Event SendSms1To1Completed As SendSms1To1CompletedEventHandler
        
        '''<remarks/>
        Public Event GetDeliveryCompleted As GetDeliveryCompletedEventHandler
        
        '''<remarks/>
        Public Event ChangePasswordCompleted As ChangePasswordCompletedEventHandler
        
        '''<remarks/>
        Public Event GetuserInfoCompleted As GetuserInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event GetDeliveryWithGetidCompleted As GetDeliveryWithGetidCompletedEventHandler
        
        '''<remarks/>
        Public Event ReceivesmsLowLevelCompleted As ReceivesmsLowLevelCompletedEventHandler
        
        '''<remarks/>
        Public Event ReceiveSmsCompleted As ReceiveSmsCompletedEventHandler
        
        '''<remarks/>
        Public Event ChangeReceiveNoCompleted As ChangeReceiveNoCompletedEventHandler
        
        '''<remarks/>
        Public Event SmsTrySendToServerCompleted As SmsTrySendToServerCompletedEventHandler
        
        '''<remarks/>
        Public Event SmsTrySendToServer1To1Completed As SmsTrySendToServer1To1CompletedEventHandler
        
        '''<remarks/>
        Public Event GetMessageDelivery1to1Completed As GetMessageDelivery1to1CompletedEventHandler
        
        '''<remarks/>
        Public Event getMessageIds1to1Completed As getMessageIds1to1CompletedEventHandler
        
        '''<remarks/>
        Public Event CheckValidMobileAllCompleted As CheckValidMobileAllCompletedEventHandler
    End Class
    
End Namespace
