''' <summary>
''' Holds one address-book entry as plain string fields plus a fixed position number, so
''' clsWapWrapper can copy entries out of and into a WABACCESS session. When reading, the wrapper
''' fills a new instance field by field in DumpProperties and keys its cache on Index. When adding,
''' it reads the fields back in GetProperties. The constructor sets every string to "", so fields
''' that no property touches never hold Nothing.
''' </summary>
Public Class clsContact

    ''' <summary>
    ''' Zero-based position across all containers, fixed at construction. The wrapper's cache turns
    ''' it into a string key, so two instances with the same value cannot both be added to that
    ''' cache.
    ''' </summary>
    Private m_index As Integer
    Public ReadOnly Property Index() As Integer
        Get
            Return m_index
        End Get
    End Property

    Private m_DisplayName As String
    ''' <summary>
    ''' Unlike the other fields, DisplayName is not written by GetProperties. AddContact passes it
    ''' to NewContact instead, and DumpProperties reads it back from the PR_DISPLAY_NAME property.
    ''' </summary>
    Public Property DisplayName() As String
        Get
            Return m_DisplayName
        End Get
        Set(ByVal value As String)
            m_DisplayName = value
        End Set
    End Property
    ''' <summary>
    ''' Each string field from here on pairs with one numeric property tag. GetProperties writes
    ''' with that tag and DumpProperties reads with the same value, so renaming or adding a field
    ''' means editing both lists in clsWapWrapper.
    ''' </summary>
    Private m_BussinessTelephoneNumber As String
    Public Property BussinessTelephoneNumber() As String
        Get
            Return m_BussinessTelephoneNumber
        End Get
        Set(ByVal value As String)
            m_BussinessTelephoneNumber = value
        End Set
    End Property


    Private m_BussinessFaxNumber As String
    Public Property BussinessFaxNumber() As String
        Get
            Return m_BussinessFaxNumber
        End Get
        Set(ByVal value As String)
            m_BussinessFaxNumber = value
        End Set
    End Property

    Private m_HomeFaxNumber As String
    Public Property HomeFaxNumber() As String
        Get
            Return m_HomeFaxNumber
        End Get
        Set(ByVal value As String)
            m_HomeFaxNumber = value
        End Set
    End Property


    Private m_HomeTelephoneNumber As String
    Public Property HomeTelephoneNumber() As String
        Get
            Return m_HomeTelephoneNumber
        End Get
        Set(ByVal value As String)
            m_HomeTelephoneNumber = value
        End Set
    End Property


    Private m_MoblieTelephoneNumber As String
    Public Property MoblieTelephoneNumber() As String
        Get
            Return m_MoblieTelephoneNumber
        End Get
        Set(ByVal value As String)
            m_MoblieTelephoneNumber = value
        End Set
    End Property

    Private m_FirstName As String
    Public Property FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(ByVal value As String)
            m_FirstName = value
        End Set
    End Property


    Private m_LastName As String
    Public Property LastName() As String
        Get
            Return m_LastName
        End Get
        Set(ByVal value As String)
            m_LastName = value
        End Set
    End Property

    Private m_JobTitle As String
    Public Property JobTitle() As String
        Get
            Return m_JobTitle
        End Get
        Set(ByVal value As String)
            m_JobTitle = value
        End Set
    End Property


    Private m_CompanyName As String
    Public Property CompanyName() As String
        Get
            Return m_CompanyName
        End Get
        Set(ByVal value As String)
            m_CompanyName = value
        End Set
    End Property

    Private m_PersonalHomePage As String
    Public Property PersonalHomePage() As String
        Get
            Return m_PersonalHomePage
        End Get
        Set(ByVal value As String)
            m_PersonalHomePage = value
        End Set
    End Property


    Private m_BusinessHomePage As String
    Public Property BusinessHomePage() As String
        Get
            Return m_BusinessHomePage
        End Get
        Set(ByVal value As String)
            m_BusinessHomePage = value
        End Set
    End Property

    Private m_E_Mail As String
    Public Property E_Mail() As String
        Get
            Return m_E_Mail
        End Get
        Set(ByVal value As String)
            m_E_Mail = value
        End Set
    End Property


    Private m_BusinessPostalCode As String
    Public Property BusinessPostalCode() As String
        Get
            Return m_BusinessPostalCode
        End Get
        Set(ByVal value As String)
            m_BusinessPostalCode = value
        End Set
    End Property


    Private m_HomePostalCode As String
    Public Property HomePostalCode() As String
        Get
            Return m_HomePostalCode
        End Get
        Set(ByVal value As String)
            m_HomePostalCode = value
        End Set
    End Property

    Private m_BusinessAddress As String
    Public Property BusinessAddress() As String
        Get
            Return m_BusinessAddress
        End Get
        Set(ByVal value As String)
            m_BusinessAddress = value
        End Set
    End Property

    Private m_HomeAddress As String
    Public Property HomeAddress() As String
        Get
            Return m_HomeAddress
        End Get
        Set(ByVal value As String)
            m_HomeAddress = value
        End Set
    End Property

    Private m_BusinessCity As String
    Public Property BusinessCity() As String
        Get
            Return m_BusinessCity
        End Get
        Set(ByVal value As String)
            m_BusinessCity = value
        End Set
    End Property

    Private m_HomeCity As String
    Public Property HomeCity() As String
        Get
            Return m_HomeCity
        End Get
        Set(ByVal value As String)
            m_HomeCity = value
        End Set
    End Property

    Private m_Comment As String
    Public Property Comment() As String
        Get
            Return m_Comment
        End Get
        Set(ByVal value As String)
            m_Comment = value
        End Set
    End Property



    ''' <summary>
    ''' Takes the global index the wrapper computed and blanks all 20 string fields. For example, a
    ''' contact read from the second of two containers holding 3 and 5 entries at local position 1
    ''' arrives here as index 4.
    ''' </summary>
    Public Sub New(ByVal index As Integer)
        m_index = index
        ' Empty strings matter here. DumpProperties sets only the fields whose tags are present.
        ' GetProperties writes every field into a new contact, so an unset value is passed to the
        ' session as "" rather than Nothing.
        m_BusinessAddress = ""
        m_BusinessCity = ""
        m_BusinessHomePage = ""
        m_BusinessPostalCode = ""
        m_BussinessFaxNumber = ""
        m_BussinessTelephoneNumber = ""
        m_Comment = ""
        m_CompanyName = ""
        m_DisplayName = ""
        m_E_Mail = ""
        m_FirstName = ""
        m_HomeAddress = ""
        m_HomeCity = ""
        m_HomeFaxNumber = ""
        m_HomePostalCode = ""
        m_HomeTelephoneNumber = ""
        m_JobTitle = ""
        m_LastName = ""
        m_MoblieTelephoneNumber = ""
        m_PersonalHomePage = ""
    End Sub
End Class
