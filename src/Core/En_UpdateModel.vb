Namespace Core

''' <summary>
''' Update target of <see cref="UpdateRunner"/>
''' </summary>
''' <remarks>No member is 0: the default value means "no context selected"</remarks>
Public Enum En_UpdateModel
    ''' <summary>The PEP application installed on this computer</summary>
    PepFolder = 1
    ''' <summary>A folder chosen by the user</summary>
    CustomFolder = 2
End Enum

End Namespace
