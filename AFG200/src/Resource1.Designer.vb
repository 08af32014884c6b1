Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to Resource1.resx: the Hand and Pen tool cursors of Form1.
    ''' </summary>
    Friend Class Resource1

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("AFG200.Resource1", GetType(Resource1).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property hmove() As Byte()
            Get
                Return CType(ResourceManager.GetObject("hmove"), Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property pencil() As Byte()
            Get
                Return CType(ResourceManager.GetObject("pencil"), Byte())
            End Get
        End Property
    End Class
End Namespace
