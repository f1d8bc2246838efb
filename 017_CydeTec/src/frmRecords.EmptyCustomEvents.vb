Imports System.Web
Imports System.Net.Mail
Imports System.Net.Mime
Imports Telsa4Framework
Imports EvmeRix
Imports EvmeRix.clsWabCallInterpreter
Imports TFCustomerAcceptance
Imports ChatGpt
Imports TFExcelTools

Partial Public Class frmRecords

#Region "Custom Events"
#End Region

End Class
