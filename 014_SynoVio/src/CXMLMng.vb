Imports System.IO
Imports System.Xml

''' <summary>
''' A program (software) and its security sections, as SecuritySoftware and SecuritySections store
''' them.
''' </summary>
Public Class TSoftware
    Public strName As String = ""
    Public SectionArr As New ArrayList
End Class

''' <summary>
''' Reads the list of programs and their sections from SecuritySoftware.xml beside the service:
''' &lt;Softwares&gt;&lt;Software Name=".."&gt;&lt;Section Name=".." CardSet="1" ReadSet="1"
''' DeleteSet="0" EditSet="0" PlaySet="1"/&gt;&lt;/Software&gt;&lt;/Softwares&gt;. No file gives an
''' empty list.
''' </summary>
Public Class CXMLMng
    Public Function GetFile() As ArrayList
        Dim arr As New ArrayList
        Dim strFile As String = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "SecuritySoftware.xml")
        If Not File.Exists(strFile) Then Return arr
        Dim doc As New XmlDocument
        doc.Load(strFile)
        For Each sw As XmlElement In doc.DocumentElement.SelectNodes("Software")
            Dim oSoftware As New TSoftware
            oSoftware.strName = sw.GetAttribute("Name")
            For Each sc As XmlElement In sw.SelectNodes("Section")
                Dim oSection As New TSection
                oSection.strName = sc.GetAttribute("Name")
                oSection.bCardSet = (sc.GetAttribute("CardSet") = "1")
                oSection.bReadSet = (sc.GetAttribute("ReadSet") = "1")
                oSection.bDeleteSet = (sc.GetAttribute("DeleteSet") = "1")
                oSection.bEditSet = (sc.GetAttribute("EditSet") = "1")
                oSection.bPlaySet = (sc.GetAttribute("PlaySet") = "1")
                oSoftware.SectionArr.Add(oSection)
            Next
            arr.Add(oSoftware)
        Next
        Return arr
    End Function
End Class
