' graphSetup and Convert3Dto2Dnew build their matrices from the same ViewMatrix and
' ProjectionMatrix, so a point projected here lands where the perspective drawing put it. The
' camera-to-target distance sizes both the clipping range and the orthographic box. loadtexture
' and graphSetup act on whatever GL context is current when they are called.
Imports OpenTK
Imports OpenTK.Graphics.OpenGL

Namespace DEEPEX2014
' The 3-D views' shared OpenGL steps: textures from image files, the camera set-up, and the
' projection of a model point to the control (pixels from its centre, y up, as the mouse is read).
Module GLcommands
    ''' <summary>
    ''' A 45° vertical field of view; the orthographic box height is derived from it as well.
    ''' </summary>
    Private Const FieldOfView As Single = CSng(Math.PI / 4)

    Public Sub loadtexture(ByVal id As Integer, ByVal fname As String)
        ' The file is read into memory first, so the Bitmap does not keep the file open.
        Using bmp As New System.Drawing.Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(fname)))
            ' Format32bppArgb stores each pixel as the bytes B, G, R, A, which is why TexImage2D
            ' reads Bgra; each row is width × 4 bytes, with no padding.
            Dim data = bmp.LockBits(New System.Drawing.Rectangle(0, 0, bmp.Width, bmp.Height), System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            GL.BindTexture(TextureTarget.Texture2D, id)
            GL.TexImage2D(TextureTarget.Texture2D, 0, PixelInternalFormat.Rgba, bmp.Width, bmp.Height, 0, PixelFormat.Bgra, PixelType.UnsignedByte, data.Scan0)
            bmp.UnlockBits(data)
            ' Both filters are set without mipmaps; at the default minification filter, which
            ' expects mipmaps, the texture would be incomplete and would not draw.
            GL.TexParameter(TextureTarget.Texture2D, TextureParameterName.TextureMinFilter, CInt(TextureMinFilter.Linear))
            GL.TexParameter(TextureTarget.Texture2D, TextureParameterName.TextureMagFilter, CInt(TextureMagFilter.Linear))
            GL.BindTexture(TextureTarget.Texture2D, 0)
        End Using
    End Sub

    Private Function ViewMatrix(ByRef Camera As point3d, ByRef target As point3d, ByRef upvector As point3d) As Matrix4
        Return Matrix4.LookAt(CSng(Camera.x), CSng(Camera.y), CSng(Camera.z), CSng(target.x), CSng(target.y), CSng(target.z), CSng(upvector.x), CSng(upvector.y), CSng(upvector.z))
    End Function

    Private Function ProjectionMatrix(ByRef g As GLControl, ByRef Camera As point3d, ByRef target As point3d, ByVal Orthographic As Boolean) As Matrix4
        Dim aspect As Single = CSng(Math.Max(g.Width, 1) / Math.Max(g.Height, 1))
        ' far is 100 times the camera-to-target distance, at least 1000: a distance of 50 gives
        ' 5000 and near 0.05, a distance of 5 gives 1000.
        Dim dist As Double = Math.Sqrt((Camera.x - target.x) ^ 2 + (Camera.y - target.y) ^ 2 + (Camera.z - target.z) ^ 2)
        Dim far As Single = CSng(Math.Max(dist * 100, 1000))
        If Orthographic Then
            ' The orthographic box shows at the target what the perspective view shows there.
            Dim h As Single = CSng(2 * dist * Math.Tan(FieldOfView / 2))
            Return Matrix4.CreateOrthographic(h * aspect, h, -far, far)
        End If
        Return Matrix4.CreatePerspectiveFieldOfView(FieldOfView, aspect, CSng(Math.Max(dist / 1000, 0.001)), far)
    End Function

    Public Sub graphSetup(ByRef g As GLControl, ByRef Camera As point3d, ByRef target As point3d, ByRef upvector As point3d, ByVal Orthographic As Boolean, ByVal Lighting As Boolean)
        GL.Viewport(0, 0, g.Width, g.Height)
        Dim proj As Matrix4 = ProjectionMatrix(g, Camera, target, Orthographic)
        Dim view As Matrix4 = ViewMatrix(Camera, target, upvector)
        GL.MatrixMode(MatrixMode.Projection)
        GL.LoadMatrix(proj)
        GL.MatrixMode(MatrixMode.Modelview)
        GL.LoadMatrix(view)
        GL.Enable(EnableCap.DepthTest)
        If Lighting Then
            GL.Enable(EnableCap.Lighting) : GL.Enable(EnableCap.Light0) : GL.Enable(EnableCap.ColorMaterial)
        Else
            GL.Disable(EnableCap.Lighting)
        End If
    End Sub

    ''' <summary>
    ''' Always projects with the perspective matrix and a +z up vector, whatever graphSetup was
    ''' given.
    ''' </summary>
    Public Function Convert3Dto2Dnew(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByRef g As GLControl, ByRef Camera As point3d, ByRef target As point3d) As Integer()
        ' The up vector of the views is +z.
        Dim up As New point3d(0, 0, 1)
        ' OpenTK multiplies row vectors, so view comes before projection in the product.
        Dim clip As Vector4 = Vector4.Transform(New Vector4(CSng(x), CSng(y), CSng(z), 1), ViewMatrix(Camera, target, up) * ProjectionMatrix(g, Camera, target, False))
        Dim v(1) As Integer
        If clip.W = 0 Then Return v
        ' Dividing by W gives -1 to 1 across the control; 0.5 on an 800-pixel-wide control becomes
        ' 200.
        v(0) = CInt(clip.X / clip.W * g.Width / 2)
        v(1) = CInt(clip.Y / clip.W * g.Height / 2)
        Return v
    End Function
End Module
End Namespace
