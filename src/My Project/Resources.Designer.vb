Namespace My.Resources

    ''' <summary>
    ''' The project's resources, read from Resources.resx.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("MeteoWatcher6.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The tray icon.
        ''' </summary>
        Friend ReadOnly Property Meteo_Green() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Meteo_Green"), System.Drawing.Icon)
            End Get
        End Property

    End Module

End Namespace
