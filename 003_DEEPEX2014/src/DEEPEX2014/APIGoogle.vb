' Downloads static map images over HTTP and converts a map zoom level into ground distance per
' pixel. GetMapImageURL builds a Google Static Maps request from centre, zoom, map type, size and
' key, then passes it to GetImageFromURL, which downloads the response and decodes it into a
' bitmap. If the download or decoding fails, a message box is shown and the result is Nothing
' instead of an exception. The two shared scale functions use no instance state.
Imports System.Net

Namespace DEEPEX2014
Public Class APIGoogle
    ' https://developers.google.com/maps/documentation/elevation/mvc-quickstart


    Public urlPrincipal As String
    Public endereco As String

    'metodo para takear a partir de um endereço na internet
    Public Function GetMapImageURL(ByVal lat As String, ByVal lng As String, ByVal z As String, ByVal angle As String, ByVal mapType As String, ByRef SizeH As Integer, ByRef SizeW As Integer, ByRef MyKey As String) As Image
        Dim retImage As Image = Nothing
        ' If MyKey is empty, the request uses a fixed 400x400 size and the built-in key, and SizeH
        ' and SizeW are ignored.
        Dim sizedef As String = "&size=400x400" + "&key=" + "YOUR_GOOGLE_MAPS_API_KEY"
        If MyKey <> "" Then
            sizedef = "&size=" + SizeW.ToString + "x" + SizeH.ToString + "&key=" + MyKey
        End If


        Try
            Dim wc As WebClient = New WebClient
            ' Latitude, longitude, zoom and map type are inserted into the query text exactly as
            ' given.
            Dim myUrl As String = "https://maps.googleapis.com/maps/api/staticmap?" +
            "center=" + lat + "," + lng + "&zoom=" + z + "&maptype=" + mapType + sizedef
            retImage = GetImageFromURL(myUrl)

            wc.Dispose()

        Catch ex As WebException
            MessageBox.Show(ex.Message)
        End Try

        Return retImage


    End Function

    'METODO PARA OBTER A REAL IMAGEM DO MAPA ATRAVES DA URL

    Public Function GetImageFromURL(ByVal url As String) As Image
        Dim retImage As Image = Nothing

        Try
            If Not String.IsNullOrWhiteSpace(url) Then
                'fazendo a solicitação
                Dim request As WebRequest = WebRequest.Create(url.Trim())
                'obtendo resposta
                Using response As WebResponse = request.GetResponse()
                    'respondendo o fluxo do site
                    Using str As IO.Stream = response.GetResponseStream()
                        'fazes a imagem da resposta
                        Using src As Image = Bitmap.FromStream(str)
                            ' Copying into a new Bitmap frees the result from the response stream,
                            ' which the Using blocks close; an image decoded with FromStream needs
                            ' its stream to stay open.
                            retImage = New Bitmap(src)
                        End Using
                    End Using
                End Using
            End If


        Catch ex As Exception
            MessageBox.Show(
    String.Format("An error occurred:{0}{0}{1}", vbCrLf, ex.Message),
    "Exception Thrown", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Return retImage
    End Function
    Public Shared Function GetPixelMetersPerPixel(ByRef zoomLevel As Double, ByRef latDeg As Double) As Double
        ' Uses the ground resolution formula as described at
        ' http://msdn.microsoft.com/en-us/library/bb259689.aspx
        Return 156543.03392 * Math.Cos(latDeg * Math.PI / 180) / Math.Pow(2, zoomLevel)

    End Function
    Public Shared Function GetPixelFeetPerPixel(ByRef zoomLevel As Double, ByRef latDeg As Double) As Double
        ' Uses the ground resolution formula as described at
        ' http://msdn.microsoft.com/en-us/library/bb259689.aspx
        Dim resultantFeer As Double = 156543.03392 * Math.Cos(latDeg * Math.PI / 180) / Math.Pow(2, zoomLevel)
        ' Dividing by 0.3048 turns metres into feet; at zoom 0 on the equator, 156543.03392 m
        ' becomes about 513592.63 ft.
        resultantFeer = resultantFeer * 1 / 0.3048
        Return resultantFeer

    End Function

End Class
End Namespace
