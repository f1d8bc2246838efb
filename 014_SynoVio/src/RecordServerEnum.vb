''' <summary>
''' Declares an empty class with no fields, properties or methods.
''' </summary>
Class RecordServerEnum

End Class
