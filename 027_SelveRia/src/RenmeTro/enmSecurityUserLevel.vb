#Region " INFORMATION "
'Description      :      Enumeration for Identifying User Level.

#End Region
''' <summary>
''' Values are explicit, so stored or compared numbers stay fixed.
''' </summary>
Public Enum enmSecurityUserLevel
    Guest = 0
    ''' <summary>Without Delete Access</summary>
    Limited = 1
    Administrator = 2
    ''' <summary>Custom Access Level and can be modified by administrator</summary>
    Custom = 3
End Enum
