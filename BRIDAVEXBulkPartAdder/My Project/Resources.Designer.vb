Namespace My.Resources

    ''' <summary>
    ''' The strongly typed accessor of the project's resources (My Project\Resources.resx).
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("BRIDAVEX.BulkPartAdder.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        ''' <summary>The image of the information button.</summary>
        Friend ReadOnly Property Info_162() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Info_162"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
