Namespace NORDAREX
#Region "Enumerate"
    Public Enum enmDiallingTarget
        Tone                    'زنگ زدن بوسیله کارت دیالوژیک
        Pulse                   'زنگ زدن بوسیله خط تلفن
        ''' <summary>
        ''' Values follow position, Tone 0 through IfExist 4.
        ''' </summary>
        All
        E1                      'زنگ زدن بوسیله کارت E1
        IfExist
    End Enum

#End Region
End Namespace
