' Wraps a WABACCESS address-book session. Open creates the COM session and counts the contacts.
' The default Contact property maps a zero-based global index onto a container and element, then
' turns that element into a cached clsContact. AddContact writes a clsContact into the first
' container. Reading runs InitContact then DumpProperties, writing runs AddContact then
' GetProperties, and both sides rely on the same numeric property tags. Errors come back as ByRef
' sError strings, as sLastError with a Nothing result, or as thrown exceptions, depending on the
' member.
Imports WABACCESS


Public Class clsWapWrapper
    Private m_sFileName As String
    ''' <summary>
    ''' Total elements over all containers. The value -1 means not yet counted or the last count
    ''' failed, and InitContact compares indexes against this stored value.
    ''' </summary>
    Private m_nContactCount As Integer
    Private bOne As Boolean

    Private sLastError As String
    Private m_element As WABACCESS.Elements
    Private m_contact As WABACCESS.Contact
    Private m_cont As WABACCESS.Container

    ''' <summary>
    ''' Contacts already built by InitContact, keyed by their global index.
    ''' </summary>
    Private m_Cache As clsInternalCache
    Private WithEvents objWAB As WABACCESS.Session
    Public Property FileName() As String
        Get
            Return m_sFileName
        End Get
        Set(ByVal value As String)
            m_sFileName = value
        End Set
    End Property

    Public ReadOnly Property ContactCount() As Integer
        Get
            ' Recounts on every read instead of trusting the stored value. Before Open, or after a
            ' failed count, the total is -1 and the saved message is thrown.
            InitContactCount()
            If m_nContactCount = -1 Then Throw New Exception(sLastError)
            Return m_nContactCount
        End Get
    End Property
    'Here wil be opened just wab.dat file as if it was free standig file nad not writen to regestry
    Public Function Open(ByVal sFileName As String, ByRef sError As String, Optional ByVal bProfile As Boolean = False) As Boolean
        ' A second Open on the same wrapper sets sError and then throws instead of returning
        ' False.
        If Not objWAB Is Nothing Then
            sError = "Object already Open"
            Throw New Exception(sError)
        End If
        Try
            objWAB = CreateObject("WABACCESS.Session")
            ' bProfile and the file name go straight to the session. On any failure objWAB is
            ' reset to Nothing, so a later Open is not refused as already open.
            objWAB.Open(bProfile, sFileName)

            sError = ""
            InitContactCount()
            Return True
        Catch ex As Exception
            sError = ex.Message
            objWAB = Nothing
            Return False
        End Try
    End Function

    Public Function Open(ByRef sError As String, Optional ByVal bProfile As Boolean = False) As Boolean
        If Not objWAB Is Nothing Then
            sError = "Object already Open"
            Throw New Exception(sError)
        End If
        Try
            objWAB = CreateObject("WABACCESS.Session")
            objWAB.Open(bProfile)

            sError = ""
            InitContactCount()
            Return True
        Catch ex As Exception
            sError = ex.Message
            objWAB = Nothing
            Return False
        End Try
    End Function

    Public Function AddContact(ByVal c As clsContact, ByRef sError As String) As Boolean
        If Not objWAB Is Nothing Then
            Try
                Dim objT As Contact
                ' Containers.Item(1) is the first container, so new contacts always land there.
                ' DisplayName is passed here because GetProperties does not write it.
                objT = objWAB.Containers.Item(1).Elements.NewContact(False, c.DisplayName)
                GetProperties(c, objT.Properties)
                sError = ""
                Return True
            Catch ex As Exception
                sError = ex.Message
                Return False
            End Try
        End If
    End Function

    Public Sub Close()
        If objWAB Is Nothing Then
            Throw New Exception("Wab Object not initialized")
        End If
        objWAB.Close()

    End Sub
    Private Sub InitContactCount()
        Try
            m_nContactCount = 0
            ' Sums Elements.Count over every container. Before Open, objWAB is Nothing, so the
            ' loop fails and the Catch records the message and leaves -1.
            For Each cont As WABACCESS.Container In objWAB.Containers
                Dim objElements As WABACCESS.Elements = cont.Elements
                m_nContactCount += objElements.Count
            Next
        Catch ex As Exception
            sLastError = ex.Message
            m_nContactCount = -1
        End Try
    End Sub

    Private Function InitContact(ByVal index As Integer) As clsContact
        Try
            If index > m_nContactCount Then Throw New Exception("Index was out of range")
            ' A cached contact is returned as the same instance without reading the session again.
            If m_Cache.Contains(index.ToString) Then
                Return m_Cache.Item(index.ToString)
            End If
            Dim nGlobalIndex As Integer = index
            ' Walks the containers, subtracting each one's count until the index falls inside one.
            ' With counts 3 and 5, index 4 becomes 1 in the second container and reads Item(2),
            ' since Item is one-based.
            For Each cont As WABACCESS.Container In objWAB.Containers
                m_element = cont.Elements
                If index >= m_element.Count Then
                    index -= m_element.Count
                Else
                    m_contact = m_element.Item(index + 1)
                    Dim oContact As New clsContact(nGlobalIndex)
                    DumpProperties(oContact, m_contact.Properties)
                    ' The cache key comes from nGlobalIndex, not from the local index just
                    ' reduced.
                    m_Cache.Add(oContact)
                    Return oContact
                End If
            Next
            Throw New Exception("Index was out of range")
        Catch ex As Exception
            ' Any failure, including one raised inside DumpProperties, ends here: the message goes
            ' to sLastError and the caller gets Nothing.
            sLastError = ex.Message
            Return Nothing
        End Try
    End Function

    Public Sub GetProperties(ByRef c As clsContact, ByRef objProps As WABACCESS.Properties)
        ' Adds one property per clsContact field except DisplayName and Index, using the same tag
        ' values DumpProperties matches on.
        objProps.Add(975765535, c.BusinessAddress) 'Bussiness Address
        objProps.Add(975634463, c.BusinessCity) 'Bussiness City
        objProps.Add(978386975, c.BusinessHomePage) 'Bussiness Home page
        objProps.Add(975831071, c.BusinessPostalCode) 'Bussiness Postal Cod
        objProps.Add(975437855, c.BussinessFaxNumber) 'Bussines Fax NUmber
        objProps.Add(973602847, c.BussinessTelephoneNumber) 'Bussiness Phone Numer
        objProps.Add(805568543, c.Comment) 'Notes
        objProps.Add(974520351, c.CompanyName) 'Nume Firma
        objProps.Add(973471775, c.FirstName) 'Prenume
        objProps.Add(979173407, c.HomeAddress) 'Adresa Acasa
        objProps.Add(978911263, c.HomeCity) 'Oras acasa
        objProps.Add(975503391, c.HomeFaxNumber) 'Numer Fax Acasa
        objProps.Add(979042335, c.HomePostalCode) 'Cod Postal Acasa
        objProps.Add(973668383, c.HomeTelephoneNumber) 'Nr Acasa
        objProps.Add(974585887, c.JobTitle) 'Functie
        objProps.Add(974192671, c.LastName) 'Nume
        objProps.Add(974913567, c.MoblieTelephoneNumber) 'Nr celular
        objProps.Add(978321439, c.PersonalHomePage)
        objProps.Add(805503007, c.E_Mail) 'E-mail

    End Sub


    Public Sub DumpProperties(ByRef c As clsContact, ByVal objProps As WABACCESS.Properties)
        Dim nCount As Integer = objProps.Count

        ' A property whose id matches no case leaves its field untouched, so the field keeps its
        ' constructor value "". Every property, matched or not, is then printed to debug output as
        ' value and id, with the id shown by its enumSchema name when one exists.
        For Each p As WABACCESS.Property In objProps
            Dim eId As WABACCESS.enumSchema = CType(p.Id, WABACCESS.enumSchema)
            Select Case eId

                Case 973013022
                Case WABACCESS.enumSchema.PR_DISPLAY_NAME ' Display Name
                    c.DisplayName = p.Value.ToString
                Case 975765535 'Bussiness Address
                    c.BusinessAddress = p.Value.ToString
                Case 975634463 'Bussiness City
                    c.BusinessCity = p.Value.ToString
                Case 978386975 'Bussiness Home page
                    c.BusinessHomePage = p.Value.ToString
                Case 975831071 'Bussiness Postal Cod
                    c.BusinessPostalCode = p.Value.ToString
                Case 975437855 'Bussines Fax NUmber
                    c.BussinessFaxNumber = p.Value.ToString
                Case 973602847 'Bussiness Phone Numer
                    c.BussinessTelephoneNumber = p.Value.ToString
                Case 805568543 'Notes
                    c.Comment = p.Value.ToString
                Case 974520351 'Nume Firma
                    c.CompanyName = p.Value.ToString
                Case 973471775 'Prenume
                    c.FirstName = p.Value.ToString
                Case 979173407 'Adresa Acasa
                    c.HomeAddress = p.Value.ToString
                Case 978911263 'Oras acasa
                    c.HomeCity = p.Value.ToString
                Case 975503391 'Numer Fax Acasa
                    c.HomeFaxNumber = p.Value.ToString
                Case 979042335 'Cod Postal Acasa
                    c.HomePostalCode = p.Value.ToString
                Case 973668383 'Nr Acasa
                    c.HomeTelephoneNumber = p.Value.ToString
                Case 974585887 'Functie
                    c.JobTitle = p.Value.ToString
                Case 974192671 'Nume
                    c.LastName = p.Value.ToString()
                Case 974913567 'Nr celular
                    c.MoblieTelephoneNumber = p.Value.ToString
                Case 978321439
                    c.PersonalHomePage = p.Value.ToString
                Case 805503007 'E-mail
                    c.E_Mail = p.Value.ToString

            End Select
            Debug.Print(p.Value.ToString & ":" & eId.ToString)
        Next
    End Sub


    ''' <summary>
    ''' KeyedCollection keyed by Index.ToString. Adding a second contact with the same index throws,
    ''' which InitContact avoids by checking Contains first.
    ''' </summary>
    Private Class clsInternalCache
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, clsContact)

        Protected Overloads Overrides Function GetKeyForItem(ByVal item As clsContact) As String
            Return item.Index.ToString
        End Function
    End Class


    Public Sub New()
        ' -1 marks the count as unknown until Open runs InitContactCount.
        m_nContactCount = -1
        sLastError = ""
        m_Cache = New clsInternalCache
    End Sub

    ''' <summary>
    ''' Default member, so wrapper(i) reads contact i. InitContact already catches its own errors,
    ''' so a bad index yields Nothing, with the reason in sLastError.
    ''' </summary>
    Default Public Property Contact(ByVal index As Integer) As clsContact
        Get
            Try
                Return InitContact(index)
            Catch ex As Exception
                sLastError = ex.Message
                Return Nothing
            End Try
        End Get
        Set(ByVal value As clsContact)
        End Set
    End Property

End Class
