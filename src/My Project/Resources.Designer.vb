'------------------------------------------------------------------------------
' Strongly typed access to the resources of Resources.resx
'------------------------------------------------------------------------------

Namespace My.Resources

    ''' <summary>
    ''' The application's images
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Resource manager of Resources.resx
        ''' </summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("APD2PEP.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property home() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("home"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Log() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Log"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Gradient_Top() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Gradient_Top"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gradient_bottom() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gradient_bottom"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Home_Seat() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Home_Seat"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
