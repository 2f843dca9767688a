Namespace Core

''' <summary>
''' A resource of an APD package, as the package validates it
''' </summary>
Public Interface IApdResource
    ReadOnly Property IsValid As Boolean
End Interface

End Namespace
