Namespace My.Resources

    ''' <summary>
    ''' The project's own resources (Resources.resx beside this file), as Form1.Designer.vb reads them.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property new_valmerex1() As System.Drawing.Bitmap
            Get
                Return CType(New Global.System.Resources.ResourceManager("VALMEREX.Resources", GetType(Resources).Assembly).GetObject("new_valmerex1"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
