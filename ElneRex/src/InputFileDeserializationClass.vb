''' <summary>
''' Serialization binder whose BindToType override returns Nothing for any given name.
''' </summary>
Friend NotInheritable Class InputFileDeserializationClass : Inherits System.Runtime.Serialization.SerializationBinder
    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type

    End Function
End Class
