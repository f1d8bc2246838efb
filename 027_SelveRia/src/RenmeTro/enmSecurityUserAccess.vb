#Region " INFORMATION "
'Description      :      Enumeration for Identifying User Level.

#End Region
''' <summary>
''' DontAccess is 0, the default of an unassigned variable of this type.
''' </summary>
Public Enum enmSecurityUserAccess
    HasAccess = 1
    DontAccess = 0
End Enum
