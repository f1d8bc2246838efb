Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VallatorWebRefrence
    
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Event SmsSentToServerCompleted As SmsSentToServerCompletedEventHandler
        
        '''<remarks/>
        Public Event SmsSentToServer1To1Completed As SmsSentToServer1To1CompletedEventHandler
        
        '''<remarks/>
        Public Event ShowErrorCompleted As ShowErrorCompletedEventHandler
        
        '''<remarks/>
        Public Event GetMessageLengthCompleted As GetMessageLengthCompletedEventHandler
        
        '''<remarks/>
        Public Event GetUnicodeMessageCompleted As GetUnicodeMessageCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSmsCompleted As GetSmsCompletedEventHandler
        
        '''<remarks/>
        Public Event SendRecTocustomerCompleted As SendRecTocustomerCompletedEventHandler
        
        '''<remarks/>
        Public Event Sendtoc1CustomerCompleted As Sendtoc1CustomerCompletedEventHandler
        
        '''<remarks/>
        Public Event Getsms80Completed As Getsms80CompletedEventHandler
        
        '''<remarks/>
        Public Event SendDeltoCustomerCompleted As SendDeltoCustomerCompletedEventHandler
        
        '''<remarks/>
        Public Event SendTocus1MobUsesCompleted As SendTocus1MobUsesCompletedEventHandler
        
        '''<remarks/>
        Public Event vallatorDeliveryCompleted As vallatorDeliveryCompletedEventHandler
        
        '''<remarks/>
        Public Event DeliveryEvent80Completed As DeliveryEvent80CompletedEventHandler
        
        '''<remarks/>
        Public Event SendFaxCompleted As SendFaxCompletedEventHandler
        
        '''<remarks/>
        Public Event AutoFaxCompleted As AutoFaxCompletedEventHandler
        
        '''<remarks/>
        Public Event FaxTransactionCompleted As FaxTransactionCompletedEventHandler
        
        '''<remarks/>
        Public Event datagatherCompleted As datagatherCompletedEventHandler
        
        '''<remarks/>
        Public Event MatchgraphCompleted As MatchgraphCompletedEventHandler
        
        '''<remarks/>
        Public Event MatchCompleted As MatchCompletedEventHandler
        
        '''<remarks/>
        Public Event Getdelivery1To1Completed As Getdelivery1To1CompletedEventHandler
        
        '''<remarks/>
        Public Event CheckDeliverFromServerCompleted As CheckDeliverFromServerCompletedEventHandler
        
        '''<remarks/>
        Public Event checkSendsmsToServerCompleted As checkSendsmsToServerCompletedEventHandler
        
        '''<remarks/>
        Public Event checkSendsmsToServermagfa1To1Completed As checkSendsmsToServermagfa1To1CompletedEventHandler
        
    End Class
    
End Namespace
