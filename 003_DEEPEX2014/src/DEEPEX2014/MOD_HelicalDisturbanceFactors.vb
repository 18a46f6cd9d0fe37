' Holds four parallel tables of disturbance factors (m, mEL, mTension, mEL_Tension) that share one
' integer index iPL, and gives per-index lookups, slash-joined strings and XML round-tripping. The
' constructor runs SetDefault, which sizes every table to four entries. ReadFromXML resizes all
' four tables from the Points element, then fills slots by each DisturbanceFactor's ID. WriteToXML
' walks the indices of m and reads the other three tables at the same indices, so they are
' expected to be at least as long as m.
Namespace DEEPEX2014
Public Module MOD_HelicalDisturbanceFactors
    Public Class PlateDisturbanceFactors

        ''' <summary>
        ''' m and mEL default to 1, 0.8, 0.7 and 0.6 for indices 0 to 3; if a table is Nothing, its
        ''' lookup returns 1 and its string is "1".
        ''' </summary>
        Public m() As Double
        Public mEL() As Double

        ''' <summary>
        ''' The tension tables default to 0.8 down to 0.5 and are written and read under the same
        ''' index as m and mEL.
        ''' </summary>
        Public mTension() As Double
        Public mEL_Tension() As Double

        Public Sub New()
            Call SetDefault()
        End Sub

        Public Sub SetDefault()
            ReDim Me.m(3)
            Me.m(0) = 1
            Me.m(1) = 0.8
            Me.m(2) = 0.7
            Me.m(3) = 0.6


            ReDim Me.mEL(3)
            Me.mEL(0) = 1
            Me.mEL(1) = 0.8
            Me.mEL(2) = 0.7
            Me.mEL(3) = 0.6


            ReDim Me.mTension(3)
            Me.mTension(0) = 0.8
            Me.mTension(1) = 0.7
            Me.mTension(2) = 0.6
            Me.mTension(3) = 0.5


            ReDim Me.mEL_Tension(3)
            Me.mEL_Tension(0) = 0.8
            Me.mEL_Tension(1) = 0.7
            Me.mEL_Tension(2) = 0.6
            Me.mEL_Tension(3) = 0.5

        End Sub

        ''' <summary>
        ''' Clamps iPL into 0 to the upper bound before indexing, so with the defaults iPL = 5 reads
        ''' m(3) = 0.6 and iPL = -2 reads m(0) = 1. No return type is declared, so the Double comes
        ''' back as Object.
        ''' </summary>
        Public Function Return_Installation_Distrurbance(ByRef iPL As Integer)
            Dim iPT As Integer
            Dim MyM As Double = 1

            If Me.m Is Nothing Then Return MyM
            iPT = Math.Min(Me.m.GetUpperBound(0), iPL)
            iPT = Math.Max(iPT, 0)
            MyM = Me.m(iPT)
            Return MyM
        End Function
        ''' <summary>
        ''' Applies the same clamping to mEL and returns 1 when mEL is Nothing.
        ''' </summary>
        Public Function Return_Installation_Distrurbance_EL(ByRef iPL As Integer)
            Dim iPT As Integer
            Dim MyM As Double = 1

            If Me.mEL Is Nothing Then Return MyM
            iPT = Math.Min(Me.mEL.GetUpperBound(0), iPL)
            iPT = Math.Max(iPT, 0)
            MyM = Me.mEL(iPT)
            Return MyM
        End Function

        ''' <summary>
        ''' Clamps iPL against mTension's own bounds; with the defaults, iPL = 1 gives 0.7.
        ''' </summary>
        Public Function Return_Installation_Distrurbance_Tension(ByRef iPL As Integer)
            Dim iPT As Integer
            Dim MyM As Double = 1

            If Me.m Is Nothing Then Return MyM
            iPT = Math.Min(Me.mTension.GetUpperBound(0), iPL)
            iPT = Math.Max(iPT, 0)
            MyM = Me.mTension(iPT)
            Return MyM
        End Function

        ''' <summary>
        ''' Clamps iPL against mEL_Tension's bounds; with the defaults, any iPL of 3 or more gives
        ''' 0.5.
        ''' </summary>
        Public Function Return_Installation_Distrurbance_EL_Tension(ByRef iPL As Integer)
            Dim iPT As Integer
            Dim MyM As Double = 1

            If Me.mEL Is Nothing Then Return MyM
            iPT = Math.Min(Me.mEL_Tension.GetUpperBound(0), iPL)
            iPT = Math.Max(iPT, 0)
            MyM = Me.mEL_Tension(iPT)
            Return MyM
        End Function

        ''' <summary>
        ''' Joins m's values in index order with "/", so the defaults give 1/0.8/0.7/0.6, formatted
        ''' with the current culture. A one-entry table gives just that value.
        ''' </summary>
        Public Function Return_String_Bearing() As String
            Dim MyStr As String

            If Me.m Is Nothing Then
                MyStr = "1"
            Else
                MyStr = Me.m(0)
                If Me.m.GetUpperBound(0) > 0 Then
                    For i As Integer = 1 To Me.m.GetUpperBound(0)
                        MyStr = MyStr & "/" & Me.m(i)
                    Next i

                End If
            End If
            Return MyStr
        End Function


        Public Function Return_String_Elastic() As String
            Dim MyStr As String

            If Me.mEL Is Nothing Then
                MyStr = "1"
            Else
                MyStr = Me.mEL(0)
                If Me.m.GetUpperBound(0) > 0 Then
                    For i As Integer = 1 To Me.mEL.GetUpperBound(0)
                        MyStr = MyStr & "/" & Me.mEL(i)
                    Next i

                End If
            End If
            Return MyStr
        End Function


        ''' <summary>
        ''' Points holds the upper bound, not the count, and is -1 when m is Nothing; in that case
        ''' no PointData element is written. Each DisturbanceFactor carries its index as ID, which
        ''' ReadFromXML uses to place its values.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef ID As String)
            x.WriteStartElement("DisturbanceFactors")
            x.WriteAttributeString("ID", ID)
            Dim i As Integer, mPT As Integer = -1
            If Me.m Is Nothing Then
            Else
                mPT = Me.m.GetUpperBound(0)
            End If
            x.WriteElementString("Points", mPT)
            If mPT >= 0 Then
                x.WriteStartElement("PointData")
                x.WriteAttributeString("ID", mPT)
                For i = 0 To mPT
                    x.WriteStartElement("DisturbanceFactor")
                    x.WriteAttributeString("ID", i)
                    x.WriteElementString("m", Me.m(i))
                    x.WriteElementString("mEL", Me.mEL(i))

                    x.WriteElementString("mTension", Me.mTension(i))
                    x.WriteElementString("mEL_Tension", Me.mEL_Tension(i))

                    x.WriteEndElement()
                Next
                x.WriteEndElement()
            End If
            x.WriteEndElement()
        End Sub

        Public Sub ReadFromXML(ByRef XL As Xml.XmlNode)
            Dim i As Integer, mPT As Integer, ID As Integer = 0


            Dim ReadTension As Boolean = False

            ' Points must come before PointData, because the arrays are sized only when Points is
            ' read; a PointData ID above that bound fails when indexing.
            For Each x As Xml.XmlNode In XL.ChildNodes
                Select Case x.LocalName
                    Case Is = "Points"
                        mPT = x.InnerText
                        ' A negative Points value, as written for a Nothing m, clears all four
                        ' tables instead of sizing them.
                        If mPT >= 0 Then
                            ReDim Me.m(mPT)
                            ReDim Me.mEL(mPT)

                            ReDim Me.mTension(mPT)
                            ReDim Me.mEL_Tension(mPT)

                        Else
                            Me.m = Nothing
                            Me.mEL = Nothing

                            Me.mTension = Nothing
                            Me.mEL_Tension = Nothing

                        End If
                    Case Is = "PointData"
                        For Each xSTRR As Xml.XmlNode In x
                            ID = xSTRR.Attributes("ID").InnerText
                            Select Case xSTRR.LocalName
                                Case Is = "DisturbanceFactor"
                                    For Each xSTR As Xml.XmlNode In xSTRR.ChildNodes
                                        Select Case xSTR.LocalName
                                            Case Is = "m"
                                                Me.m(ID) = xSTR.InnerText
                                            Case Is = "mEL"
                                                Me.mEL(ID) = xSTR.InnerText

                                            Case Is = "mTension"
                                                Me.mTension(ID) = xSTR.InnerText
                                                ' Only an mTension element marks tension data as
                                                ' present; an mEL_Tension element alone does not.
                                                ReadTension = True

                                            Case Is = "mEL_Tension"
                                                Me.mEL_Tension(ID) = xSTR.InnerText

                                        End Select
                                    Next


                            End Select

                        Next

                End Select

            Next

            ' If the XML had no mTension element, m and mEL are passed to Mod_Math.Array_Copy with
            ' the tension tables as targets, replacing the zeros left by ReDim. This is skipped
            ' when Points cleared m.
            If ReadTension = False Then
                If Me.m Is Nothing = False Then
                    Call Mod_Math.Array_Copy(Me.m, Me.mTension, -1)
                    Call Mod_Math.Array_Copy(Me.mEL, Me.mEL_Tension, -1)
                End If

            End If
        End Sub
    End Class


End Module
End Namespace
