Imports Microsoft.VisualBasic.ApplicationServices

Namespace Core

''' <summary>
''' Information on the program's assembly
''' </summary>
Public Module ModAssembly

    ''' <summary>
    ''' Product name, copyright, version, assembly name and folder of APD2PEP
    ''' </summary>
    Public ReadOnly CurrentAssemblyInfo As New AssemblyInfo(GetType(ModAssembly).Assembly)

End Module

End Namespace
