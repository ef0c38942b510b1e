''' <summary>
''' The program's images, from ImageResources.resx. The files under Resources/ are blank
''' placeholders of the named sizes.
''' </summary>
Friend Module ImageResources
    Private ReadOnly mResources As New Resources.ResourceManager(GetType(ImageResources))

    Friend ReadOnly Property SyritecCabinet_Logo_2048x460 As Bitmap
        Get
            Return CType(mResources.GetObject("SyritecCabinet_Logo_2048x460"), Bitmap)
        End Get
    End Property

    Friend ReadOnly Property RenleTroRFIDLogo255x133 As Bitmap
        Get
            Return CType(mResources.GetObject("RenleTroRFIDLogo255x133"), Bitmap)
        End Get
    End Property
End Module
