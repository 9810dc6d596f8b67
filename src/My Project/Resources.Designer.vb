Namespace My.Resources

    ''' <summary>
    ''' The project's resources. bg1, the MDI background, is a blank placeholder image.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property bg1() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(1, 1)
            End Get
        End Property
    End Module
End Namespace
