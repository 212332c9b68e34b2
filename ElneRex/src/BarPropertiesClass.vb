''' <summary>
''' Three Object-typed Shared properties: one set of values for the whole process, not one per
''' instance.
''' </summary>
Friend Class BarPropertiesClass

    Public Shared Property Area
    Public Shared Property Dia
    Public Shared Property Wgt

End Class
