' Holds the view settings shared by the drawing code: zoom limits, text scale, topo-point and
' inclinometer drawing options, the current date and a pan flag. The constructor sets the zoom
' range to 0.1 through 40 via setZoomBounds.
Namespace DEEPEX2014.CalnotoCad

    Public Class classDisplayState
        Friend maxZoomFactor As Double
        Friend minZoomFactor As Double
        Friend textscale As Double = 1
        Friend flagDrawTopoPoints As Boolean = True
        Friend flagDrawTopoPointsHT As Boolean = True
        Friend currentDate As DateTime = Nothing

        Friend inclinometerDeltaAngle As Double = 0
        Friend fixedInclinometerScale As Boolean = True
        Friend fixedInclinometerSizeFactor As Double = 5
        Friend baseInclinometerSize = 2
        Friend inclinometerGraphPenWidth = 2

        Friend flag_onPan As Boolean = False


        Public Sub New()
            setZoomBounds(0.1, 40)
        End Sub

        ''' <summary>
        ''' Stores both limits exactly as given, with no check that _zmin is below _zmax.
        ''' </summary>
        Friend Sub setZoomBounds(ByVal _zmin As Double, ByVal _zmax As Double)
            minZoomFactor = _zmin
            maxZoomFactor = _zmax
        End Sub


    End Class

End Namespace
