' SizeFactor maps a size X to a factor Y through a table of points sorted by ascending X.
' ReturnValue clamps sizes outside the table to the end points and hands the bracketing pair to
' Mod_Math.Find_VALinBetweenX. The two SetDefault methods replace the table with fixed curves,
' whose X scale depends on the unit code. WriteToXML and ReadXML save and load Use, defaultVal and
' the point list. ModifyUnits rescales only the X column when the length unit changes.
#Region "Imports"

Imports DEEPEX2014
Imports System.Xml
Imports GeometryLibNet.DoubleGeometry.Math

#End Region
Namespace DEEPEX2014
Module MOD_SizeFactor
    Public Class SizeFactor
        Public Use As Boolean
        Public vals As New List(Of Dpoint)
        Public defaultVal As Double = 1


        ''' <summary>
        ''' Example with the slab table for MyU &lt;= 1: a size of -5 is at or below X=0 and returns
        ''' 1. A size of 150 is at or above X=100 and returns 10. A size of 15 falls between
        ''' (10,1.1) and (20,1.4), so that pair is passed on.
        ''' </summary>
        Public Function ReturnValue(ByRef mysize As Double) As Double
            If Use = False Then Return defaultVal
            If vals.Count < 1 Then Return defaultVal
            ' A single point makes the factor constant for every size.
            If vals.Count = 1 Then Return vals.Item(0).Y

            'Check if the mysize is smaller than the first value
            If mysize <= vals(0).X Then
                Return vals.Item(0).Y
            End If

            'Check if the mySIZE is larger than the last one
            Dim lll = vals.Count - 1
            If mysize >= vals(lll).X Then
                Return vals.Item(lll).Y
            End If

            'Now check all other values
            Dim i As Integer = 0
            ' The scan returns at the first pair that brackets the size. At an interior X exactly,
            ' the earlier pair wins.
            While i <= lll - 1
                If mysize >= vals(i).X And mysize <= vals(i + 1).X Then
                    Return Mod_Math.Find_VALinBetweenX(mysize, vals(i), vals(i + 1))
                End If
                i = i + 1
            End While

            ' Reached only when the X values are not in ascending order, or when mysize is NaN and
            ' every comparison is false.
            Return defaultVal
        End Function

        ''' <summary>
        ''' The table is cleared first, so repeated calls replace the points instead of appending to
        ''' them. Both branches share the same Y column; only the X positions differ.
        ''' </summary>
        Sub SetDefaultForSlabInstallation(ByRef MyU As Integer)
            vals.Clear()
            If MyU > 1 Then
                vals.Add(New Dpoint With {.X = 0, .Y = 1})
                vals.Add(New Dpoint With {.X = 3, .Y = 1.1})
                vals.Add(New Dpoint With {.X = 6.5, .Y = 1.4})
                vals.Add(New Dpoint With {.X = 10, .Y = 2})
                vals.Add(New Dpoint With {.X = 18, .Y = 4})
                vals.Add(New Dpoint With {.X = 30, .Y = 10})
                Exit Sub
            End If


            vals.Add(New Dpoint With {.X = 0, .Y = 1})
            vals.Add(New Dpoint With {.X = 10, .Y = 1.1})
            vals.Add(New Dpoint With {.X = 20, .Y = 1.4})
            vals.Add(New Dpoint With {.X = 30, .Y = 2})
            vals.Add(New Dpoint With {.X = 50, .Y = 4})
            vals.Add(New Dpoint With {.X = 100, .Y = 10})
        End Sub

        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SizeFactor")
            w.WriteStartElement(GENNAME)

            w.WriteAttributeString("ID", ID)

            ' Use and defaultVal are written through VB's implicit string conversion, and ReadXML
            ' converts them back the same way.
            w.WriteElementString("Use", Use)
            w.WriteElementString("defaultVal", defaultVal)
            WriteDpointListToXML(w, vals, "Vals", "List")

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Unrecognised element names are skipped. A missing element leaves that member at its
        ''' current value.
        ''' </summary>
        Sub ReadXML(ByRef wn As XmlNodeList)
            For Each x As XmlNode In wn
                Select Case x.LocalName
                    Case "Use"
                        Use = x.InnerText
                    Case "defaultVal"
                        defaultVal = x.InnerText
                    Case "Vals"
                        ReadDpointListFromXML(x, vals)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' This curve rises more slowly than the slab curve, and its first two points are both 1.
        ''' </summary>
        Sub SetDefaultForStrutInstallation(ByRef MyU As Integer)
            vals.Clear()
            If MyU > 1 Then
                vals.Add(New Dpoint With {.X = 0, .Y = 1})
                vals.Add(New Dpoint With {.X = 3, .Y = 1})
                vals.Add(New Dpoint With {.X = 6.5, .Y = 1.2})
                vals.Add(New Dpoint With {.X = 10, .Y = 1.4})
                vals.Add(New Dpoint With {.X = 18, .Y = 1.75})
                vals.Add(New Dpoint With {.X = 30, .Y = 3})
            Else
                vals.Add(New Dpoint With {.X = 0, .Y = 1})
                vals.Add(New Dpoint With {.X = 10, .Y = 1})
                vals.Add(New Dpoint With {.X = 20, .Y = 1.2})
                vals.Add(New Dpoint With {.X = 30, .Y = 1.4})
                vals.Add(New Dpoint With {.X = 50, .Y = 1.75})
                vals.Add(New Dpoint With {.X = 100, .Y = 3})
            End If

        End Sub

        ''' <summary>
        ''' The Y factors are left unchanged. Each call multiplies X by U.L again, so calling it
        ''' twice scales the table twice. With DoRound set, X is rounded to U.rL decimals.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean)
            If vals.Count = 0 Then Exit Sub
            If DoRound = True Then
                For i = 0 To vals.Count - 1
                    vals.Item(i) = New Dpoint With {.X = System.Math.Round(vals(i).X * U.L, U.rL), .Y = vals(i).Y}
                Next
            Else
                For i = 0 To vals.Count - 1
                    vals.Item(i) = New Dpoint With {.X = (vals(i).X * U.L), .Y = vals(i).Y}
                Next
            End If

        End Sub

    End Class
End Module
End Namespace
