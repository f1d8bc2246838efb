''' <summary>
''' Declares a single entry point that takes up to five optional untyped arguments and returns an
''' object.
''' </summary>
Public Interface NorvivexDlls
    Function Main(Optional ByVal param1 As Object = Nothing, Optional ByVal param2 As Object = Nothing, Optional ByVal param3 As Object = Nothing, Optional ByVal param4 As Object = Nothing, Optional ByVal param5 As Object = Nothing) As Object
End Interface
