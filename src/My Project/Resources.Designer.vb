Namespace My.Resources

    ''' <summary>
    ''' Acceso a los recursos de My Project/Resources.resx (iconos e imágenes de la ventana y la bandeja).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If IsNothing(resourceMan) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Dalrenix.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property FingerPlay() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("FingerPlay"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property FingerStop() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("FingerStop"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property FingerPrint() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("FingerPrint"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Play2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Play2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Stop2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Stop2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Lock() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Lock"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
