' Holds the result containers for waler beams and the stage bookkeeping for wale segments, and
' defines hydraulic wale components with XML and delimited-text persistence. It also provides a
' helper that samples terrain elevation from a triangulated surface, and a helper that reads and
' projects a support reaction at a wale end. Stage edits go through AddStage, InsertStage or
' DeleteStage, which keep IsActive holding one flag per stage. Component lists are saved by
' WriteXMLlist calling WriteToXML for each item and loaded by ReadXMLlist calling ReadXML.
' ToString and FromString must be given the same version number and divider, because the version
' decides which fields are present. GetReaction reads per-stage results stored in
' WalerBeamResults.RES.
Imports GeometryLibNet
Imports GeometryLibNet.DataStructures
Imports ValriLix
Imports ValriLix.Dtm
Imports Microsoft.VisualBasic.CompilerServices

Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        ''' <summary>
        ''' Geometry of the discretised beam (x, y and absolute length arrays) plus per-stage
        ''' results in RES, and maxima kept across stages.
        ''' </summary>
        Public Structure WalerBeamResults
            Public x() As Double 'coordinates x-axis
            Public y() As Double 'coordinates y-axis
            Public l() As Double 'absolute length
            Public RES() As WalerBeamStageResults 'results per stage i.e. R(1).wi = results of 2st stage

            'linear-elasto-plastic (LEP) parameters
            Public MMax As Double
            Public Vmax As Double
            Public Pmax As Double
            Public Wmax As Double
            Public QLmax As Double
            Public iSTRmax As Integer

            Public StressCheckMax As Double
            Public StressCheckMaxM As Double
            Public StressCheckMaxV As Double

        End Structure

        ''' <summary>
        ''' Per-stage arrays hold one value per element, with separate i-end and j-end entries.
        ''' GetReaction reads PJ(0) for the start of a segment and PI at the upper bound for its
        ''' end.
        ''' </summary>
        Public Structure WalerBeamStageResults

            Dim wi() As Double          'displacement on point i
            Dim wj() As Double          'displacement on point j
            Dim QL() As Double          'diagram q*L for each span
            Dim MI() As Double          'moment on point i
            Dim MJ() As Double          'moment on point j
            Dim VI() As Double          'shear on point i
            Dim VJ() As Double          'shear on point j
            Dim VYI() As Double         'shear on point i del/author
            Dim VYJ() As Double         'shear on point j del/author
            Dim PI() As Double          'normal axial load on point i
            Dim PJ() As Double          'normal axial load on point j
            Dim DYI() As Double         'Δy in the end of i (wi(1)-wi(0))
            Dim DYJ() As Double         'Δy in the end of j (wj(2)-wj(1))

            'generalized nonlinear elasto plastic parameters
            Dim McapL() As Double       'moment capacity at left side (solid elements - for shear)
            Dim McapR() As Double       'moment capacity at right side (solid elements - for shear)

            Dim VcapL() As Double
            Dim VcapR() As Double

            'stress 
            Dim StressCheck() As Double 'In linear-elasto-plastic: the combination of M,V,P and in generalized nonlinear elasto plastic: the combination of axial load and moments
            Dim StressCheckM() As Double
            Dim StressCheckV() As Double

            Dim MyXML() As MyXML_Result

            'safety factors for p-y curves
            Dim Lux() As Double
            Dim Luy() As Double
            Dim Lub() As Double

            Dim FS() As Double

            'results to be used for TrackBars
            Dim DYmax As Double      'minimum DY not work here
            Dim ImaxDY As Integer

            Dim Mmax As Double
            Dim ImaxM As Integer
            Dim Vmax As Double
            Dim ImaxV As Integer
            Dim Pmax As Double
            Dim Wmax As Double        'maximum deflection
            Dim QLmax As Double

            Dim StressCheckMax As Double
            Dim StressCheckMaxM As Double
            Dim StressCheckMaxV As Double

            Dim iSTRmaxM As Integer
            Dim iSTRmaxV As Integer

        End Structure


        ''' <summary>
        ''' Appends one flag that copies the last stage's flag, then forces the upper bound of
        ''' IsActive to equal nSTMAX. Growing fills the new slots with the last flag, and shrinking
        ''' truncates. Example: bounds 0..2 and nSTMAX = 5: the append gives 0..3 with (3) = (2),
        ''' then slots 4 and 5 copy slot 3. With nSTMAX = 2, the appended slot is dropped again.
        ''' IsActive must already be allocated, or GetUpperBound throws.
        ''' </summary>
        Public Sub AddStage(ByRef nSTMAX As Integer)
            Dim n As Integer = Me.IsActive.GetUpperBound(0)
            ReDim Preserve Me.IsActive(n + 1)
            Me.IsActive(n + 1) = Me.IsActive(n)

            ' Re-read the bound after the append, so the resize compares nSTMAX with the grown
            ' array.
            n = Me.IsActive.GetUpperBound(0)
            If nSTMAX > n Then
                ReDim Preserve Me.IsActive(nSTMAX)
                For i As Integer = (n + 1) To nSTMAX
                    Me.IsActive(i) = Me.IsActive(n)
                Next
            ElseIf nSTMAX < n Then
                ReDim Preserve Me.IsActive(nSTMAX)
            End If
        End Sub
        ''' <summary>
        ''' Indices above the upper bound are ignored. Otherwise entry MyN is handed to
        ''' Array_RemoveItem, and no resize to a stage count happens here.
        ''' </summary>
        Public Sub DeleteStage(ByRef MyN As Integer)
            If MyN > Me.IsActive.GetUpperBound(0) Then Exit Sub
            Array_RemoveItem(Me.IsActive, MyN)
        End Sub
        ''' <summary>
        ''' When MyN lies inside the array, the flag at MyN is duplicated at MyN, so the new stage
        ''' starts with the same activity as the stage it is inserted before. Then the array is
        ''' resized to nSTMAX exactly as in AddStage. Example: flags (T, F, F) with MyN = 1 and
        ''' nSTMAX = 3 gives (T, F, F, F). If MyN is past the end, only the resize runs.
        ''' </summary>
        Public Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer)
            Dim n As Integer = Me.IsActive.GetUpperBound(0)
            If MyN <= n Then
                Array_InsertPoint(Me.IsActive, Me.IsActive(MyN), MyN)
            End If

            n = Me.IsActive.GetUpperBound(0)

            If nSTMAX > n Then
                ReDim Preserve Me.IsActive(nSTMAX)
                For i As Integer = (n + 1) To nSTMAX
                    Me.IsActive(i) = Me.IsActive(n)
                Next
            ElseIf nSTMAX < n Then
                ReDim Preserve Me.IsActive(nSTMAX)
            End If

        End Sub

    End Class

    ''' <summary>
    ''' Both nodes are created with the object, so NN1 and NN2 are not Nothing after construction.
    ''' </summary>
    Public Class HYDwaleSEG
        Public Type As Integer
        Public L1, L2 As Double
        Public NN1 As NODE = New NODE(False)
        Public NN2 As NODE = New NODE(False)
        Public JointStart_Free As Boolean
        Public JointEnd_Free As Boolean

    End Class


    ''' <summary>
    ''' Type holds one of the HYDWALECOMP_ codes below. getDescription and getTypeAtStartEnd branch
    ''' only on the main, hydraulic and joint codes.
    ''' </summary>
    Public Class HYDwaleComponent
        Public Const HYDWALECOMP_MAIN As Integer = 0
        Public Const HYDWALECOMP_HYDRAULIC As Integer = 1
        Public Const HYDWALECOMP_JOINT As Integer = 4
        Public Const HYDWALECOMP_PADDING As Integer = 99

        Public Type As Integer
        Public Length As Double
        Public LengthOut As Double
        Public LengthTrans As Double
        Public isReverse As Boolean = False
        Public useTransition As Boolean = False
        Public rangeMin As Double
        Public rangeMax As Double

        Public JointEnd_Free As Boolean
        Public JointStart_Free As Boolean
        Public JointTypeStart As Integer
        Public JointTypeEnd As Integer

        ''' <summary>
        ''' Copies every field. All of them are value types, so the copy shares no state with the
        ''' source. A field added to the class also has to be added here and in the four XML and
        ''' text methods.
        ''' </summary>
        Public Function clone() As HYDwaleComponent
            Dim copy As New HYDwaleComponent
            copy.Type = Me.Type
            copy.Length = Me.Length
            copy.LengthOut = Me.LengthOut
            copy.LengthTrans = Me.LengthTrans
            copy.isReverse = Me.isReverse
            copy.useTransition = Me.useTransition
            copy.rangeMin = Me.rangeMin
            copy.rangeMax = Me.rangeMax

            copy.JointEnd_Free = Me.JointEnd_Free
            copy.JointStart_Free = Me.JointStart_Free
            copy.JointTypeEnd = Me.JointTypeEnd
            copy.JointTypeStart = Me.JointTypeStart

            Return copy
        End Function


        ''' <summary>
        ''' Wraps the list in one GENNAME element carrying ID. Each item is written as a
        ''' "HYDwaleComponent" element whose ID is its zero-based position in L.
        ''' </summary>
        Shared Sub WriteXMLlist(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef L As List(Of HYDwaleComponent))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            Dim i As Integer = -1
            For Each v As HYDwaleComponent In L
                i += 1
                v.WriteToXML(wn, "HYDwaleComponent", i)
            Next

            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' L is cleared first, so the nodes replace its contents rather than append to them. The
        ''' Case compares the name with itself, so every node in wn becomes one component whatever
        ''' its element name, in document order. The caller passes the child nodes of the list
        ''' element.
        ''' </summary>
        Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of HYDwaleComponent))
            L.Clear()
            For Each v As Xml.XmlNode In wn
                Select Case v.LocalName
                    Case v.LocalName
                        Dim Temp As New HYDwaleComponent
                        Temp.ReadXML(v.ChildNodes)
                        L.Add(Temp)

                End Select
            Next
        End Sub


        ''' <summary>
        ''' Element names here must match the Case labels in ReadXML. Numbers and booleans are
        ''' converted to text implicitly.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("Type", Me.Type)
            wn.WriteElementString("Length", Me.Length)
            wn.WriteElementString("LengthOut", Me.LengthOut)
            wn.WriteElementString("LengthTrans", Me.LengthTrans)
            wn.WriteElementString("isReverse", Me.isReverse)
            wn.WriteElementString("useTransition", Me.useTransition)
            wn.WriteElementString("rangeMin", Me.rangeMin)
            wn.WriteElementString("rangeMax", Me.rangeMax)

            wn.WriteElementString("JointEnd_Free", Me.JointEnd_Free)
            wn.WriteElementString("JointStart_Free", Me.JointStart_Free)
            wn.WriteElementString("JointTypeStart", Me.JointTypeStart)
            wn.WriteElementString("JointTypeEnd", Me.JointTypeEnd)
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Unknown elements are skipped. A missing element leaves its field unchanged, so files
        ''' without the joint elements keep False and 0. InnerText is converted implicitly, and text
        ''' that does not parse as the field type throws InvalidCastException.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each v As Xml.XmlNode In wn
                Select Case v.LocalName
                    Case "Type" : Me.Type = v.InnerText
                    Case "Length" : Me.Length = v.InnerText
                    Case "LengthOut" : Me.LengthOut = v.InnerText
                    Case "LengthTrans" : Me.LengthTrans = v.InnerText
                    Case "isReverse" : Me.isReverse = v.InnerText
                    Case "useTransition" : Me.useTransition = v.InnerText
                    Case "rangeMin" : Me.rangeMin = v.InnerText
                    Case "rangeMax" : Me.rangeMax = v.InnerText
                    Case "JointEnd_Free" : Me.JointEnd_Free = v.InnerText
                    Case "JointStart_Free" : Me.JointStart_Free = v.InnerText
                    Case "JointTypeStart" : Me.JointTypeStart = v.InnerText
                    Case "JointTypeEnd" : Me.JointTypeEnd = v.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Field order is Type, Length, LengthOut, LengthTrans, isReverse, useTransition and
        ''' rangeMin. Then come the joint free flags from version 12.46, the joint types from 12.48,
        ''' and finally rangeMax ended by a newline. Example: version 12.47 with DIV ";" gives nine
        ''' fields, ending "rangeMin;JointEnd_Free;JointStart_Free;rangeMax". The parameters make
        ''' this an overload, not an override of Object.ToString.
        ''' </summary>
        Public Function ToString(ByRef MyVER As Double, ByRef DIV As String) As String
            Dim str As String = Me.Type & DIV &
                Me.Length & DIV &
                Me.LengthOut & DIV &
                Me.LengthTrans & DIV &
                Me.isReverse & DIV &
                Me.useTransition & DIV &
            Me.rangeMin & DIV

            ' These version thresholds must stay identical to those in FromString, or the fields
            ' shift.
            If MyVER >= 12.46 Then
                str &= Me.JointEnd_Free & DIV & Me.JointStart_Free & DIV
            End If
            If MyVER >= 12.48 Then
                str &= Me.JointTypeStart & DIV & Me.JointTypeEnd & DIV
            End If

            str &= Me.rangeMax & vbNewLine
            Return str
        End Function

        ''' <summary>
        ''' n is handed ByRef to each GetTextToCharNew call, and the reads rely on it to move
        ''' through e field by field. The reads therefore follow ToString's order exactly.
        ''' </summary>
        Public Sub FromString(ByRef n As Integer, ByRef e As String, ByRef DIV As String, ByRef MyVER As Double)
            Me.Type = GetTextToCharNew(e, n, DIV)
            Me.Length = GetTextToCharNew(e, n, DIV)
            Me.LengthOut = GetTextToCharNew(e, n, DIV)
            Me.LengthTrans = GetTextToCharNew(e, n, DIV)
            Me.isReverse = GetTextToCharNew(e, n, DIV)
            Me.useTransition = GetTextToCharNew(e, n, DIV)
            Me.rangeMin = GetTextToCharNew(e, n, DIV)
            If MyVER >= 12.46 Then
                Me.JointEnd_Free = GetTextToCharNew(e, n, DIV)
                Me.JointStart_Free = GetTextToCharNew(e, n, DIV)
            Else
                ' Data older than 12.46 has no joint flags, so both ends default to not free.
                Me.JointEnd_Free = False
                Me.JointStart_Free = False
            End If
            If MyVER >= 12.48 Then
                Me.JointTypeStart = GetTextToCharNew(e, n, DIV)
                Me.JointTypeEnd = GetTextToCharNew(e, n, DIV)
            Else
                ' Data older than 12.48 has no joint types, so both default to 0.
                Me.JointTypeEnd = 0
                Me.JointTypeStart = 0
            End If
            ' rangeMax is last and is read up to vbNewLine instead of DIV, matching ToString's
            ' line terminator.
            Me.rangeMax = GetTextToCharNew(e, n, vbNewLine)
        End Sub

        ''' <summary>
        ''' Lengths use the "0.##" format, so 3.456 shows as "Main (L=3.46)" and 2 shows as "Main
        ''' (L=2)". Reverse hydraulic components get their own label.
        ''' </summary>
        Public Function getDescription() As String
            Const PERCISSION As Integer = 2
            Const IMP_DIGITS As Integer = 2

            Dim st As String
            Select Case Me.Type
                Case HYDwaleComponent.HYDWALECOMP_MAIN
                    st = $"Main (L={Me.Length:0.##})"
                Case HYDwaleComponent.HYDWALECOMP_HYDRAULIC
                    If Me.isReverse Then
                        st = $"Hydraulic Reverse (L={Me.Length:0.##})"
                    Else
                        st = $"Hydraulic (L={Me.Length:0.##})"
                    End If
                Case HYDwaleComponent.HYDWALECOMP_JOINT
                    st = "Joint"
            End Select
            Return st
        End Function

        Public Function getTypeAtStartEnd(ByVal verIndex As Integer) As Integer
            'start=0
            'end=1
            Const TYPE_MAIN_START = 0
            ' Codes returned for the requested end: main start, main end, independent start,
            ' independent end.
            Const TYPE_MAIN_END = 1
            Const TYPE_INDEPENDENT_START = 2
            Const TYPE_INDEPENDENT_END = 3

            ' Stays -1 for a verIndex other than 0 or 1, or for a type other than main or
            ' hydraulic.
            Dim ret As Integer = -1
            Select Case verIndex
                ' Main returns the main-start code at both ends. A hydraulic component is
                ' independent at the start and, at the end, independent only with a transition.
                ' Reverse mirrors this: a reverse hydraulic component with a transition gives 3 at
                ' the start and 2 at the end, and without a transition it gives 1 at the start.
                Case 0
                    Select Case Me.Type
                        Case HYDwaleComponent.HYDWALECOMP_MAIN
                            ret = TYPE_MAIN_START
                        Case HYDwaleComponent.HYDWALECOMP_HYDRAULIC
                            If Me.isReverse Then
                                If Me.useTransition Then
                                    ret = TYPE_INDEPENDENT_END
                                Else
                                    ret = TYPE_MAIN_END
                                End If
                            Else
                                ret = TYPE_INDEPENDENT_START
                            End If
                    End Select
                Case 1
                    Select Case Me.Type
                        Case HYDwaleComponent.HYDWALECOMP_MAIN
                            ret = TYPE_MAIN_START
                        Case HYDwaleComponent.HYDWALECOMP_HYDRAULIC
                            If Me.isReverse Then
                                ret = TYPE_INDEPENDENT_START
                            Else
                                If Me.useTransition Then
                                    ret = TYPE_INDEPENDENT_END
                                Else
                                    ret = TYPE_MAIN_END
                                End If
                            End If
                    End Select
            End Select
            Return ret
        End Function

    End Class

    Public Structure HYDwaleLocationData
        Public OptLocateFromEnd As Boolean
        Public IsOnlyJoint As Boolean
        Public xStart As Double
        Public Lhyd As Double

    End Structure

    ''' <summary>
    ''' Converts the lightweight surface into a full sDtm and samples elevations from it.
    ''' </summary>
    Public Class SurfaceElevationHelper
        'someone created the deepex surface (sDtm) but it had a problem with low memory allocation making it unusable for huge sdtms.
        'maybe the gcm2 surface will work better.


        Public Shared Function GetDtmFromDtmLite(ByRef dtml As sDtmLite) As sDtm
            ' A new sDtm is built on every call. Converting once and passing the result to
            ' GetElevationFromDtmAtPoint repeatedly avoids importing the surface again.
            Dim d As New sDtm
            d.importFromDTMlite(dtml)
            Return d
        End Function


        ''' <summary>
        ''' Interpolates z in the first triangle found within dtm.VertexSearchRange of the point. If
        ''' none is found, it returns -99999.0 and sets isPointInsideSurface to False. Callers
        ''' should test the flag rather than the value.
        ''' </summary>
        Public Shared Function GetElevationFromDtmAtPoint(ByVal pX As Double, ByVal pY As Double, ByRef dtm As sDtm, ByRef isPointInsideSurface As Boolean) As Double
            Dim temppoint As New sDtmVertexL With {.x = pX, .y = pY}
            Dim found As List(Of sDtmTriangleL) = dtm.FindTriangleContainingPointInRange(temppoint, True, dtm.VertexSearchRange)
            If found.Count > 0 Then
                Dim z As Double = dtm.InterpolatePointElevationInTriangle(pX, pY, found(0).id)
                isPointInsideSurface = True
                Return z
            End If
            isPointInsideSurface = False
            Return -99999.0
        End Function

    End Class

    ''' <summary>
    ''' typ3 selects the source of the support: 0 is P3.Struts3D, 1 is P3.Anchors3D and 2 is
    ''' P3.WaleSegments. N_SP indexes that list, and MySD picks the end, with 0 meaning the start.
    ''' N_SP starts at -1.
    ''' </summary>
    Public Class WalerFixityHelper
        Public i_SP As Integer
        Public N_SP As Integer = -1
        Public LS3 As Double
        Public typ3 As Integer
        Public MySD As Integer
        Public n_SP_common As New List(Of Integer)

        ''' <summary>
        ''' Exchanges the five scalar fields with v. n_SP_common is not exchanged and stays with
        ''' each object.
        ''' </summary>
        Public Sub SwapValuesWith(ByRef v As WalerFixityHelper)
            SwapValues(v.LS3, LS3)
            SwapValues(v.typ3, typ3)
            SwapValues(v.MySD, MySD)
            SwapValues(v.N_SP, N_SP)
            SwapValues(v.i_SP, i_SP)
        End Sub

        ''' <summary>
        ''' Returns the reaction for stage MyN as a boxed Double. Any typ3 other than 0, 1 or 2
        ''' returns 0.
        ''' </summary>
        Public Function GetReaction(ByRef P3 As Project3D_Deep, ByRef MyN As Integer, ByVal ToHorizontal As Boolean, ByVal ProjectToDirection As Boolean, ByVal angW As Double) As Object
            Dim useEnd As Boolean
            Dim F As Double = 0

            Select Case typ3
                Case 0
                    Dim st As Strut3DD = P3.Struts3D(N_SP)
                    If MySD = 0 Then
                        F = st.MySupport.FxST(MyN)
                    Else
                        F = st.MySupport.FxEND(MyN)
                    End If
                    ' The strut force is scaled by |cos angZ|, taken straight from MyAngleZ.
                    If ToHorizontal Then
                        Dim angZ As Double = st.MyAngleZ(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)
                        F *= Math.Abs(Math.Cos(angZ))
                    End If
                    If ProjectToDirection Then
                        Dim ang As Double = st.MyAngle(P3.NODES, P3.WaleSegments, useEnd, P3.WallPerimeters, P3)
                        Dim Fx As Double = F * Math.Cos(ang)
                        Dim Fy As Double = F * Math.Sin(ang)
                        ' F times the unit vector at angW equals F·cos(ang − angW). Example: F =
                        ' 100, ang = 0 and angW = 60° give 50.
                        F = Fx * Math.Cos(angW) + Fy * Math.Sin(angW)
                    End If
                    Return F

                Case 1
                    F = P3.Anchors3D(N_SP).MySupport.Fx(MyN)
                    ' The anchor's angleZ goes through RAD before Cos, unlike the strut angle,
                    ' which is used as returned.
                    If ToHorizontal Then F *= Math.Abs(Math.Cos(RAD(P3.Anchors3D(N_SP).angleZ)))
                    If ProjectToDirection Then
                        Dim ang As Double = P3.Anchors3D(N_SP).MyAngle(P3.NODES, P3.WaleSegments, True)
                        Dim Fx As Double = F * Math.Cos(ang)
                        Dim Fy As Double = F * Math.Sin(ang)
                        F = Fx * Math.Cos(angW) + Fy * Math.Sin(angW)
                    End If
                    Return F

                Case 2
                    ' Wale-segment reactions are always projected onto angW and never reduced to
                    ' horizontal. A negative N_SP returns 0.
                    If Not N_SP < 0 Then
                        Try
                            Dim ang As Double = 0
                            If MySD = 0 Then
                                ' The start takes the axial load of the first element's j end, and
                                ' the end takes that of the last element's i end.
                                F = P3.WaleSegments(N_SP).MyWaler.RES(MyN).PJ(0)
                                ang = P3.WaleSegments(N_SP).GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                            Else
                                Dim last As Integer = P3.WaleSegments(N_SP).MyWaler.RES(MyN).PI.GetUpperBound(0)
                                F = P3.WaleSegments(N_SP).MyWaler.RES(MyN).PI(last)
                                ang = P3.WaleSegments(N_SP).GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True)
                            End If
                            Dim Fx As Double = F * Math.Cos(ang)
                            Dim Fy As Double = F * Math.Sin(ang)
                            F = Fx * Math.Cos(angW) + Fy * Math.Sin(angW)
                        Catch ex As Exception
                            ' Any failure reading the results, such as a stage without RES entries
                            ' or an index out of range, yields 0 instead of an error.
                            Return 0
                        End Try
                    Else
                        Return 0
                    End If
            End Select

            Return F
        End Function

    End Class


End Module
End Namespace
