''' <summary>
''' Holds the settings that are saved with binary serialization: a version string and the header
''' info object, which is created when the class is constructed. Field initializers do not run
''' during deserialization, so OnDeserialization substitutes a default header when the stored data
''' has none. InputChanged is backed by a NonSerialized delegate field, so subscribers are never
''' written out and must subscribe again after loading.
''' </summary>
<Serializable>
Friend Class ConfigSettings
    Implements Runtime.Serialization.IDeserializationCallback

    Private mFileVersion As String = "Version 2.2.0" '10-25-13: Changed from Form variable to Version x.x.x.x
    Private WithEvents mHeaderInfo As ExcelHeaderAndFooter.HeaderInfo = New ExcelHeaderAndFooter.HeaderInfo()

    <NonSerialized()> Private mInputChanged As InputChangedDelegate

    Public Delegate Sub InputChangedDelegate()

    Public Custom Event InputChanged As InputChangedDelegate
        AddHandler(ByVal value As InputChangedDelegate)
            mInputChanged = DirectCast([Delegate].Combine(mInputChanged, value), InputChangedDelegate)
        End AddHandler
        RemoveHandler(ByVal value As InputChangedDelegate)
            mInputChanged = DirectCast([Delegate].Remove(mInputChanged, value), InputChangedDelegate)
        End RemoveHandler
        RaiseEvent()
            ' The combined delegate stays Nothing until a handler is added, and becomes Nothing
            ' again once every handler is removed.
            If mInputChanged IsNot Nothing Then mInputChanged.Invoke()
        End RaiseEvent
    End Event

    Public ReadOnly Property FileVersion() As String
        Get
            Return mFileVersion
        End Get
    End Property

    Public Property ExcelMakerCheckerHeader() As ExcelHeaderAndFooter.HeaderInfo
        Get
            Return mHeaderInfo
        End Get
        Set(value As ExcelHeaderAndFooter.HeaderInfo)
            mHeaderInfo = value
            ' Only assigning a whole object raises the event; changing a property on the returned
            ' object does not.
            RaiseEvent InputChanged()
        End Set
    End Property

    Private Sub OnDeserialization(ByVal sender As Object) Implements System.Runtime.Serialization.IDeserializationCallback.OnDeserialization
        If mHeaderInfo Is Nothing Then
            ' This is an older configuration file with no header info
            mHeaderInfo = New ExcelHeaderAndFooter.HeaderInfo
        End If
    End Sub
End Class
