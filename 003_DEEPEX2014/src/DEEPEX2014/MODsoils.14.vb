' Rebuilds a list of Soil objects from XML nodes, either with tag handling or, for geo input,
' without it. Both readers clear the list, pass the count from an nSoils node to RedimPreserve,
' then fill entries in node order, one per Soil element.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MODmaterials
Imports DEEPEX2014.MODtransform
Imports System.Math
Imports System.Security.Cryptography
Namespace DEEPEX2014
Partial Module MODsoils


    Partial Class Soil

        Public Shared Sub ReadXMLarray(ByRef wn As System.Xml.XmlNodeList, ByRef S As List(Of Soil), OptForceNewTags As Boolean)

            S.Clear()
            Dim sj As Integer = -1
            Dim iSoil As Integer = -1

            For Each n As System.Xml.XmlNode In wn

                Select Case n.LocalName
                    Case "nSoils"
                        Nsoils = CInt(n.InnerText)
                        RedimPreserve(S, Nsoils)

                    Case "NextItemTagCounter"
                        If Not OptForceNewTags Then NextItemTagCounter = CInt(n.InnerText)

                    Case "Soil"  'this is easier than looking for children with underscores
                        iSoil += 1

                        ' This indexes slot iSoil directly, so it relies on the nSoils node coming
                        ' before the Soil nodes.
                        S(iSoil) = New Soil(False)
                        S(iSoil).ReadFromXML(n.ChildNodes)

                        ' With OptForceNewTags every soil gets a fresh tag and the stored counter
                        ' is skipped; otherwise stored tags are kept and only empty ones are
                        ' filled.
                        If Not OptForceNewTags Then
                            If S(iSoil).TAG = "" Then S(iSoil).TAG = GetNextTag()
                        Else
                            S(iSoil).TAG = GetNextTag()
                        End If

                End Select

            Next

            ' Runs once, after every soil has been read.
            ResetKoForClaysIfZero(S)

        End Sub
        Public Shared Sub ReadXMLarrayFromGeo(ByRef wn As System.Xml.XmlNodeList, ByRef S As List(Of Soil))

            S.Clear()

            Dim sj As Integer = -1
            Dim iSoil As Integer = -1

            For Each n As System.Xml.XmlNode In wn

                Select Case n.LocalName
                    Case "nSoils"
                        Nsoils = CInt(n.InnerText)
                        RedimPreserve(S, Nsoils)

                    Case "Soil"  'this is easier than looking for children with underscores
                        iSoil += 1

                        ' Extra Soil nodes beyond the slots are appended. Tags are left as read.
                        If iSoil < S.Count Then
                            S(iSoil) = New Soil(False)
                        Else
                            S.Add(New Soil(False))
                        End If
                        S(iSoil).ReadFromXML(n.ChildNodes)


                End Select

            Next

        End Sub

    End Class

End Module
End Namespace
