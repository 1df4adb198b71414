Namespace My.Resources

    'Strongly typed access to the files embedded by Resource1.resx.
    Friend Class Resource1

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("InstantSupport.Resource1", GetType(Resource1).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property InstantSupportVNC() As Byte()
            Get
                Return CType(ResourceManager.GetObject("InstantSupportVNC"), Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property SecureVNCPlugin() As Byte()
            Get
                Return CType(ResourceManager.GetObject("SecureVNCPlugin"), Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ultravnc() As String
            Get
                Return ResourceManager.GetString("ultravnc")
            End Get
        End Property
    End Class
End Namespace
