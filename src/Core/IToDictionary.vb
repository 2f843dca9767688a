Namespace Core

''' <summary>
''' An object that gives its information as name/value pairs
''' </summary>
Public Interface IToDictionary
    Function ToDictionary() As Dictionary(Of String, String)
End Interface

End Namespace
