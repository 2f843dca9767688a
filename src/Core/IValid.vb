Namespace Core

''' <summary>
''' An object that checks its own state
''' </summary>
Public Interface IValid
    ''' <summary>
    ''' Result of the last <see cref="Validate"/>
    ''' </summary>
    ReadOnly Property IsValid As Boolean

    ''' <summary>
    ''' Check the state, set <see cref="IsValid"/> and return it
    ''' </summary>
    Function Validate() As Boolean
End Interface

End Namespace
