' Serialises segmental-lining joint results to and from XML and defines a TBM profile record
' holding shoe geometry, thrust, eccentricity, diameter, torque and face-pressure inputs. Joint
' results write scalar fields as elements and their lists through shared MOD_XML and RT_Wall
' helpers; ReadXML matches child elements by local name, so element order does not matter. TBM
' profiles are filled by one of two preset routines in unit system 2 and then converted with
' ModifyUnits when the project uses another system. A shared counter issues TAG strings, and it is
' saved ahead of the profile list and restored on read so new tags continue numbering after a
' load.
Imports System.Math
Imports MathNet.Numerics
Imports System.Xml

Namespace DEEPEX2014

Partial Module MOD_SegmentalLining

   Partial Public Class SegmentalJointResults

         ''' <summary>
         ''' Opens one element named GENNAME with an ID attribute and closes it at the end, so every
         ''' value written in between becomes a child that ReadXML can pick up from the element's
         ''' child nodes.
         ''' </summary>
         Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "SegmentalJointResults")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            'Write single VAlues
            w.WriteElementString("THETA", THETA)
            w.WriteElementString("SegmentStartIndex", SegmentStartIndex)
            w.WriteElementString("SegmentEndIndex", SegmentEndIndex)
            w.WriteElementString("zFactor", zFactor)
            w.WriteElementString("iNODE", iNODE)
            w.WriteElementString("tEffective", tEffective)

            MOD_XML.WriteDoubleListToXML(w, "P", P, "list")
            MOD_XML.WriteDoubleListToXML(w, "M", M, "list")
            MOD_XML.WriteDoubleListToXML(w, "THETArot", THETArot, "list")
            MOD_XML.WriteDoubleListToXML(w, "StressBlockDC", StressBlockDC, "list")
            MOD_XML.WriteDoubleListToXML(w, "edgeShearStress", edgeShearStress, "list")
            MOD_XML.WriteDoubleListToXML(w, "edgeShearStrength", edgeShearStrength, "list")
            ' RT is written under the name "RT" by the RT_Wall helper, and ReadXML hands that
            ' element's child nodes back to the matching RT_Wall reader.
            MOD_RT_WALL.RT_Wall.WriteRTlineToXML(w, RT, "RT", "RT")
            ' The equations element is written only when MyRow exists, so a file without it leaves
            ' MyRow untouched on reading.
            If MyXML.MyRow IsNot Nothing Then
               MOD_XML.WriteStringListToXML(w, "MyXML", MyXML.MyRow, "Equations")
            End If
            w.WriteEndElement()
         End Sub

         ''' <summary>
         ''' Expects the child nodes of the element written by WriteToXML; names that match no case
         ''' are skipped silently, and any field with no element keeps its current value.
         ''' </summary>
         Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each xN As XmlNode In wn
               Select Case xN.LocalName
                  Case "THETA"
                     THETA = CDbl(xN.InnerText)
                  Case "SegmentStartIndex"
                     SegmentStartIndex = CInt(xN.InnerText)
                  Case "SegmentEndIndex"
                     SegmentEndIndex = CInt(xN.InnerText)
                  Case "zFactor"
                     zFactor = CDbl(xN.InnerText)
                  Case "iNODE"
                     iNODE = CInt(xN.InnerText)
                  Case "tEffective"
                     tEffective = CDbl(xN.InnerText)
                  Case "P"
                     MOD_XML.ReadDoubleListFromXML(xN, P)
                  Case "M"
                     MOD_XML.ReadDoubleListFromXML(xN, M)
                  Case "THETArot"
                     MOD_XML.ReadDoubleListFromXML(xN, THETArot)
                  Case "StressBlockDC"
                     MOD_XML.ReadDoubleListFromXML(xN, StressBlockDC)
                  Case "edgeShearStress"
                     MOD_XML.ReadDoubleListFromXML(xN, edgeShearStress)
                  Case "edgeShearStrength"
                     MOD_XML.ReadDoubleListFromXML(xN, edgeShearStrength)
                  Case "RT"
                     MOD_RT_WALL.RT_Wall.ReadXMLrtLine(xN.ChildNodes, RT)
                  Case "MyXML"
                     ' A fresh list is created before filling, so equation rows from a file are
                     ' not appended to rows already held.
                     MyXML.MyRow = New List(Of String)
                     MOD_XML.ReadStringListFromXML(xN, MyXML.MyRow)
               End Select
            Next
         End Sub

   End Class

   Partial Public Class TBMprofile
      Public Name As String
      Public TAG As String
      Public Manufacturer As String
      Public NumberOfPads As Integer = 16  'Quay longitudinal direction 3 pads widht, transverse direction 2 pads 
      Public ForcePerPadShoe As Double 'Design force per pad or fric shoe
      Public MaxPadThrust As Double    'Max thrust per pad or fric shoe
      Public EffectiveRamShoeWidth As Double 'effective width contact shoe (transverse direction)
      Public EffectiveRamShoeHeight As Double 'effective height of contact shoe (longitudinal direction)
      Public RamShoeOutsideWidth As Double 'Transvaer width of complete shoe block (steel etc)
      Public RamShoeInnerWidth As Double 'longitudinal width of complete shoe block
      Public RamShoeThickness As Double 'thickness of compete shoe block

      Public PadArea As Double  'Material Properties of Pad (longitudinal between shield and extrados, and transverse direction)
      ''' <summary>
      ''' Stored rather than computed on demand: the presets derive it as ForcePerPadShoe / PadArea,
      ''' but later changes to either input do not update it, and ModifyUnits scales it by U.S on
      ''' its own.
      ''' </summary>
      Public AppliedPressureUnderPadArea As Double
      Public EccentricitySegmentToRamShoe As Double 'distance from the axis of the segment to the resultant force of the pads
      Public EccentricitySegmentToBearingArea As Double 'distance from segment to resultant of the soil RV bearing (that is assumed parallel to the segment)
      Public EccentricityMaxSegmentAndRamShoeContactArea As Double  'distance from segment to line on witch ultimate contact area is applied
      ''' <summary>
      ''' Records which unit system the numeric fields are currently expressed in; the presets start
      ''' at 2 and ModifyUnits overwrites it with the target system.
      ''' </summary>
      Public MyUnitSystem As Integer
      Public TBMdiameter As Double
      Public ExcavationDiameter As Double
      Public HasEPB As Boolean
      Public EPBpressure As Double
      Public NominalTorque As Double
      Public BreaktrhoughTorque As Double
      Public TotalLength As Double
      Public ShieldLength As Double
      Public mFriction As Double = 0.1  'friction coeff. against rock excavated wall

      Public Sub New(Optional SetTag As Boolean = False)
         If SetTag Then
            TAG = GetNextTag()
         End If
      End Sub
      ''' <summary>
      ''' Shared by all profiles; starting at -1 makes the first tag "TBMPROF_0". WriteXMLlist saves
      ''' it and ReadXMLlist restores it so later tags do not repeat loaded ones.
      ''' </summary>
      Public Shared CounterNextItem As Integer = -1 'to reset TAG
      Public Shared Function GetNextTag() As String
         CounterNextItem += 1
         Return "TBMPROF_" & CounterNextItem
      End Function
      ''' <summary>
      ''' Overwrites the profile with fixed preset values given in unit system 2, then converts them
      ''' to the project's unit system with rounding. Fields not assigned here, such as
      ''' Manufacturer, TAG and mFriction, keep their current values.
      ''' </summary>
      Public Sub SetTypicalEPB(ByRef MyI As ProjectInformation)
         MyUnitSystem = 2
         HasEPB = True
         Name = "EPB-TBM Mixed/Rock"

         NumberOfPads = 16
         ForcePerPadShoe = 2500
         MaxPadThrust = 40000
         EffectiveRamShoeWidth = 108.6
         EffectiveRamShoeHeight = 16.7
         'equivalent contact area = 0.1566 + 1.4 / 2 * 0.011
         PadArea = 0.1810 'sum of the active contact area between discs and shoes 0.0110 for 14 discs ;  0.0243 for 16 discs;  0.0260 for 20 discs; 
         ' Worked value: 2500 / 0.1810 gives about 13812.15 before any unit conversion.
         AppliedPressureUnderPadArea = ForcePerPadShoe / PadArea
         EccentricitySegmentToRamShoe = 1
         EccentricitySegmentToBearingArea = 1.5
         EccentricityMaxSegmentAndRamShoeContactArea = 2.5
         TBMdiameter = 6.61
         ExcavationDiameter = 6.67 '   change to 6.670  from 6.610
         TotalLength = 82
         NominalTorque = 5424
         BreaktrhoughTorque = 7051
         EPBpressure = 303
         RamShoeOutsideWidth = 114.0
         RamShoeInnerWidth = 103.3  '20 shoes in quay longitudinal direction with contact disks
         RamShoeThickness = 31.6
         ShieldLength = 10
         ' Conversion runs after every preset value and the derived pressure are set, so all
         ' fields move to the project system together.
         If Not MyI.UnitSystem = 2 Then
            Dim U As UnitConversion = New UnitConversion
            U = DetermineUnitConvertor(2, MyI.UnitSystem)
            Me.ModifyUnits(U, True, MyI.UnitSystem)
         End If

      End Sub

      ''' <summary>
      ''' Multiplies each dimensional field by the factor for its quantity: forces by U.F, lengths
      ''' by U.L, shoe and eccentricity dimensions by U.Dx, stresses by U.S, torques by U.M.
      ''' NumberOfPads and mFriction are left unscaled. Calling it twice with the same convertor
      ''' scales twice.
      ''' </summary>
      Public Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean, ByRef MyUNEW As Integer)
         'Multiflies all input by U and set the new units
         MyUnitSystem = MyUNEW
         ForcePerPadShoe *= U.F
         MaxPadThrust *= U.F
         EffectiveRamShoeWidth *= U.Dx
         EffectiveRamShoeHeight *= U.Dx
         ' Area scales with the square of the length factor; for example, U.L = 2 multiplies
         ' PadArea by 4.
         PadArea *= U.L ^ 2
         AppliedPressureUnderPadArea *= U.S
         EccentricityMaxSegmentAndRamShoeContactArea *= U.Dx
         EccentricitySegmentToBearingArea *= U.Dx
         EccentricitySegmentToRamShoe *= U.Dx
         TBMdiameter *= U.L
         ExcavationDiameter *= U.L
         TotalLength *= U.L
         ShieldLength *= U.L
         NominalTorque *= U.M
         BreaktrhoughTorque *= U.M
         EPBpressure *= U.S
         RamShoeOutsideWidth *= U.Dx
         RamShoeInnerWidth *= U.Dx
         RamShoeThickness *= U.Dx

         ' Math.Round with a digit count rounds midpoints to the even digit. PadArea is rounded to
         ' the length digit count U.rL, because no separate area digit count is used.
         If DoRound Then
            ForcePerPadShoe = Round(ForcePerPadShoe, U.rF)
            MaxPadThrust = Round(MaxPadThrust, U.rF)
            EffectiveRamShoeWidth = Round(EffectiveRamShoeWidth, U.rDx)
            EffectiveRamShoeHeight = Round(EffectiveRamShoeHeight, U.rDx)
            PadArea = Round(PadArea, U.rL)
            AppliedPressureUnderPadArea = Round(AppliedPressureUnderPadArea, U.rS)
            EccentricityMaxSegmentAndRamShoeContactArea = Round(EccentricityMaxSegmentAndRamShoeContactArea, U.rDx)
            EccentricitySegmentToBearingArea = Round(EccentricitySegmentToBearingArea, U.rDx)
            EccentricitySegmentToRamShoe = Round(EccentricitySegmentToRamShoe, U.rDx)
            TBMdiameter = Round(TBMdiameter, U.rL)
            TotalLength = Round(TotalLength, U.rL)
            ShieldLength = Round(ShieldLength, U.rL)
            ExcavationDiameter = Round(ExcavationDiameter, U.rL)
            NominalTorque = Round(NominalTorque, U.rM)
            BreaktrhoughTorque = Round(BreaktrhoughTorque, U.rM)
            EPBpressure = Round(EPBpressure, U.rS)
            RamShoeInnerWidth = Round(RamShoeInnerWidth, U.rDx)
            RamShoeOutsideWidth = Round(RamShoeOutsideWidth, U.rDx)
            RamShoeThickness = Round(RamShoeThickness, U.rDx)
         End If
      End Sub

      ''' <summary>
      ''' Same preset pattern as SetTypicalEPB, with HasEPB False and different torques. EPBpressure
      ''' is not assigned here, so it keeps whatever value the profile already held, and it is still
      ''' scaled if a unit conversion follows.
      ''' </summary>
      Public Sub SetTypicalHardRock(ByRef MyI As ProjectInformation)
         MyUnitSystem = 2
         HasEPB = False
         Name = "Dual mode hard rock TBM"
         NumberOfPads = 16
         ForcePerPadShoe = 2500
         MaxPadThrust = 40000
         EffectiveRamShoeWidth = 108.6
         EffectiveRamShoeHeight = 16.7
         'equivalent contact area = 0.1566 + 1.4 / 2 * 0.011
         PadArea = 0.1810 'sum of the active contact area between discs and shoes 0.0110 for 14 disks ;  0.0243 for 16 disks;  0.0260 for 20 disks
         AppliedPressureUnderPadArea = ForcePerPadShoe / PadArea
         EccentricitySegmentToRamShoe = 1
         EccentricitySegmentToBearingArea = 1.5
         EccentricityMaxSegmentAndRamShoeContactArea = 2.5
         TBMdiameter = 6.61
         ExcavationDiameter = 6.67 '  change to 6.670 instead of 6.610
         TotalLength = 82
         ShieldLength = 10
         NominalTorque = 7114
         BreaktrhoughTorque = 8536
         RamShoeOutsideWidth = 114.0
         RamShoeInnerWidth = 103.3  '20 shoes in quay longitudinal direction withy 2 contact disks
         RamShoeThickness = 31.6

         If Not MyI.UnitSystem = 2 Then
            Dim U As UnitConversion = New UnitConversion
            U = DetermineUnitConvertor(2, MyI.UnitSystem)
            Me.ModifyUnits(U, True, MyI.UnitSystem)
         End If
      End Sub

      ''' <summary>
      ''' MemberwiseClone copies every field; since all fields are value types or strings, the copy
      ''' can be edited without affecting the source. Passing False empties TAG so the copy does not
      ''' share the original's identifier.
      ''' </summary>
      Public Function Clone(Optional ByVal CloneTag As Boolean = True) As MOD_SegmentalLining.TBMprofile
         Dim NewObj As TBMprofile = New TBMprofile
         NewObj = Me.MemberwiseClone
         If Not CloneTag Then
            NewObj.TAG = ""
         End If
         Return NewObj
      End Function

      ''' <summary>
      ''' Writes CounterNextItem before the items so that reading restores the counter. Each profile
      ''' gets its zero-based position in L as its ID attribute.
      ''' </summary>
      Public Overloads Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of TBMprofile), ByRef ID As String, Optional ByRef GENNAME As String = "TBMprofileList")
         w.WriteStartElement(GENNAME)
         w.WriteAttributeString("ID", ID)
         w.WriteElementString("CounterNextItem", CounterNextItem)
         Dim i As Int32 = -1
         For Each mat As TBMprofile In L
            i += 1
            mat.WriteToXML(w, i)
         Next
         w.WriteEndElement()  'close 
      End Sub
      ''' <summary>
      ''' Appends to L without clearing it, so reading into a list that already holds profiles adds
      ''' to it. Each "TBMprofile" element becomes a new instance filled from its child nodes.
      ''' </summary>
      Public Overloads Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of TBMprofile))
         For Each xNod As XmlNode In wn
            Select Case xNod.LocalName
               Case "CounterNextItem"
                  CounterNextItem = CInt(xNod.InnerText)
               Case "TBMprofile"
                  Dim mat As New TBMprofile
                  mat.ReadXML(xNod.ChildNodes)
                  L.Add(mat)
            End Select
         Next
      End Sub

      ''' <summary>
      ''' Writes every public field, including TAG and MyUnitSystem, as a child element, so a reader
      ''' gets the unit system the values are expressed in together with the values. The shared
      ''' counter is not written here; WriteXMLlist stores it once for the whole list.
      ''' </summary>
      Public Overloads Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "TBMprofile")

         w.WriteStartElement(GENNAME)
         w.WriteAttributeString("ID", ID)
         w.WriteElementString("Name", Name)
         w.WriteElementString("TAG", TAG)
         w.WriteElementString("Manufacturer", Manufacturer)
         w.WriteElementString("NumberOfPads", NumberOfPads)
         w.WriteElementString("ForcePerPadShoe", ForcePerPadShoe)
         w.WriteElementString("MaxPadThrust", MaxPadThrust)


         w.WriteElementString("EffectiveRamShoeWidth", EffectiveRamShoeWidth)
         w.WriteElementString("EffectiveRamShoeHeight", EffectiveRamShoeHeight)
         w.WriteElementString("PadArea", PadArea)

         w.WriteElementString("AppliedPressureUnderPadArea", AppliedPressureUnderPadArea)
         w.WriteElementString("EccentricitySegmentToRamShoe", EccentricitySegmentToRamShoe)
         w.WriteElementString("EccentricitySegmentToBearingArea", EccentricitySegmentToBearingArea)
         w.WriteElementString("EccentricityMaxSegmentAndRamShoeContactArea", EccentricityMaxSegmentAndRamShoeContactArea)
         w.WriteElementString("MyUnitSystem", MyUnitSystem)
         w.WriteElementString("TBMdiameter", TBMdiameter)
         w.WriteElementString("ExcavationDiameter", ExcavationDiameter)
         w.WriteElementString("HasEPB", HasEPB)
         w.WriteElementString("EPBpressure", EPBpressure)
         w.WriteElementString("NominalTorque", NominalTorque)
         w.WriteElementString("BreaktrhoughTorque", BreaktrhoughTorque)
         w.WriteElementString("TotalLength", TotalLength)
         w.WriteElementString("ShieldLength", ShieldLength)

         w.WriteElementString("RamShoeOutsideWidth", RamShoeOutsideWidth)
         w.WriteElementString("RamShoeInnerWidth", RamShoeInnerWidth)
         w.WriteElementString("RamShoeThickness", RamShoeThickness)
         w.WriteElementString("mFriction", mFriction)

         w.WriteEndElement()  'close 
      End Sub

   End Class

End Module

End Namespace
