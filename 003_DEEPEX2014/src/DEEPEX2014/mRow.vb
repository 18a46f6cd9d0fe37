' Lays out a row of mFrac elements. getWidth sums each element's width plus push, and getHeight
' takes the tallest; both store their result in w and h. arrange calls them first, then places the
' elements left to right from origin.
Namespace DEEPEX2014

 

    Public Class mRow
        Public el As List(Of mFrac)
        Public origin As Point
        Public w As Integer = 0
        Public h As Integer = 0

        Sub New()
            el = New List(Of mFrac)
            origin = New Point(0, 10)

        End Sub

        Public Function getWidth() As Integer
            Dim ww As New Object
            ww = 0
            For Each mfr As Object In el
                ' Calls are late-bound through Object; widths 30 and 20 with pushes 5 and 0 give w
                ' = 55.
                ww += mfr.getWidth + mfr.getPush

            Next
            w = ww
            Return w
        End Function
        Public Function getHeight() As Integer
            Dim hh As New Object
            hh = 0
            Dim h1 As New Object
            For Each mfr As Object In el
                h1 = mfr.getHeight
                ' An empty row leaves the height at 0.
                If h1 > hh Then hh = mfr.getHeight
            Next
            h = hh
            Return h

        End Function

        Public Sub arrange()
            getWidth()
            ' The centring step below reads h, so h must be refreshed first.
            getHeight()

            Dim px As New Integer
            Dim py As New Integer
            Dim dx As New Integer
            Dim dy As New Integer
            Dim dp As Integer = 10
            px = origin.X
            py = origin.Y

            Dim foo As Boolean
            For ii As Integer = 0 To el.Count - 1

                foo = True
                If foo = True Then


                    dx = el(ii).getWidth
                    ' Non-root elements get a 2-pixel gap after them, so px = 0 and dx = 30 give
                    ' next px = 32; a root gets no gap but widens by its rt measure.
                    dp = 2
                    If el(ii).root Then

                        dx = dx + el(ii).rt.measure.Width
                        dp = 0
                    End If
                    dy = el(ii).getHeight


                    el(ii).origin.X = px
                    el(ii).origin.Y = py

                    px = px + dx + dp
                    ' Simple elements are centred against the row height h set above. For example,
                    ' h = 40 and an element h = 20 give Y = (40 - 20) / 2 + py = 20 when py = 10.
                    If el(ii).simple Then el(ii).origin.Y = CInt((h - el(ii).h) / 2 + py)

                    el(ii).arrange()

                End If


            Next



        End Sub
    End Class
End Namespace
