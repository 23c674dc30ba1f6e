Namespace My.Resources

    ''' <summary>
    ''' The pictures of My\Graphics.resx.
    ''' </summary>
    Friend Module Graphics

        Private ResourceManager As New Global.System.Resources.ResourceManager("SignalHawkPCTool.Graphics", GetType(Graphics).Assembly)

        Friend ReadOnly Property BTGlogo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BTGlogo"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
