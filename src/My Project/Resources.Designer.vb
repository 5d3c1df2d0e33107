Namespace My.Resources

    ''' <summary>
    ''' The images of the ribbon's buttons, embedded in the add-in as addin_01.png to addin_04.png.
    ''' </summary>
    Friend Module Resources

        Private Function GetImage(ByVal name As String) As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("ExcelJSVR2007." & name & ".png"))
        End Function

        Friend ReadOnly Property addin_01() As System.Drawing.Bitmap
            Get
                Return GetImage("addin_01")
            End Get
        End Property

        Friend ReadOnly Property addin_02() As System.Drawing.Bitmap
            Get
                Return GetImage("addin_02")
            End Get
        End Property

        Friend ReadOnly Property addin_03() As System.Drawing.Bitmap
            Get
                Return GetImage("addin_03")
            End Get
        End Property

        Friend ReadOnly Property addin_04() As System.Drawing.Bitmap
            Get
                Return GetImage("addin_04")
            End Get
        End Property
    End Module
End Namespace
