' Declares a WCF service contract for pinging, reading the version, instance name and status,
' activating, and importing message files. It also declares a contract for items that can be saved
' to a file path.
Imports System.Runtime.InteropServices
Imports Tellenia.Stdl.Office.Logging
Imports Outlook = NetOffice.OutlookApi
Imports System.ServiceModel

<ServiceContract()> _
Public Interface IStdlApi
    <OperationContract()> Sub Ping()
    <OperationContract()> Function GetVersion() As String
    <OperationContract()> Function GetInstanceName() As String
    <OperationContract()> Function GetStatus() As Boolean
    <OperationContract()> Function Activate() As Boolean
    <OperationContract()> Function ImportMessages(ByVal files() As String, ByVal showImportUi As Boolean) As Boolean
End Interface

''' <summary>
''' Exposes the wrapped item as a plain Object, so any item type can sit behind this contract.
''' </summary>
Public Interface IExportableItemWrapper
    ReadOnly Property Item() As Object
    Sub SaveAs(ByVal path As String)
End Interface
