' Restores a Wall's properties from one XML element by walking its direct children and assigning
' each child's text, converted to the member's type, to the member whose name matches the
' element's local name. Scalar values are parsed inline. Nested structures such as sheet piles,
' beams, concrete sections and lagging settings are handed to their own XML readers along with the
' child node. Members whose elements are absent keep the value the Wall already held, and
' unrecognised element names are skipped, so the method fills in a Wall rather than resetting it.
' The diaphragm and user-beam lists are rebuilt from a count element followed by one element per
' entry.
Imports System.Windows.Forms
Imports netDxf
Imports MathNet.Numerics
Imports DeepEx
Imports TriangleNet.Meshing.Iterator
Imports System.IO.MemoryMappedFiles
Imports TriangleNet.Data
Imports Newtonsoft.Json
Imports TriangleNet.Topology.DCEL
Imports TriangleNet.Rendering.IO
Imports System.Xml
Imports ClipperLib
Imports ZedGraph
Imports TriangleNet.Smoothing
Imports System.Data.Common
Imports System.Data.OleDb
Imports TriangleNet.Geometry

Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_Walls

    Partial Public Class Wall
        ''' <summary>
        ''' Dispatch is by LocalName, so a namespace prefix on a child element does not affect
        ''' matching. The node is only read and is never reassigned, even though it is passed ByRef.
        ''' </summary>
        Public Sub ReadFromXML(ByRef wn As Xml.XmlNode)
            Dim wfn As Xml.XmlNode
            ' Children are handled in document order, so if the same element name appears twice,
            ' the later one overwrites the earlier value.
            For Each wfn In wn.ChildNodes
                Select Case wfn.LocalName
                    Case "ID"
                        ' CInt, CDbl and CBool convert the text using the current culture and
                        ' throw InvalidCastException on text they cannot parse. That stops the
                        ' read partway, and members set by earlier elements stay changed.
                        ID = CInt(wfn.InnerText)
                    Case "Tag"
                        Tag = wfn.InnerText
                    Case "Lag_Settings"
                        ' A fresh LaggingAnalysisSettings replaces any existing one before its
                        ' reader runs, so nothing from the previous settings object carries over.
                        Lag_Settings = New LaggingAnalysisSettings()
                        Lag_Settings.ReadXML(wfn)
                    Case "Name"
                        Name = wfn.InnerText
                    Case "WallType"
                        WallType = CInt(wfn.InnerText)
                    Case "PileType"
                        PileType = CInt(wfn.InnerText)
                    Case "WallTypeClassIndex"
                        WallTypeClassIndex = CInt(wfn.InnerText)
                    Case "PipeIsCustom"
                        PipeIsCustom = CBool(wfn.InnerText)
                    Case "PipesIncludeConcreteCap"
                        PipesIncludeConcreteCap = CBool(wfn.InnerText)
                    Case "Lb"
                        Lb = CDbl(wfn.InnerText)
                    Case "W"
                        W = CDbl(wfn.InnerText)
                    Case "S"
                        S = CDbl(wfn.InnerText)
                    Case "Swater"
                        Swater = CDbl(wfn.InnerText)
                    Case "Fc"
                        Fc = CDbl(wfn.InnerText)
                    Case "Econc"
                        Econc = CDbl(wfn.InnerText)
                    Case "FyRebar"
                        FyRebar = CDbl(wfn.InnerText)
                    Case "Esteel"
                        Esteel = CDbl(wfn.InnerText)
                    Case "FySteel"
                        FySteel = CDbl(wfn.InnerText)
                    Case "vP"
                        vP = CDbl(wfn.InnerText)
                    Case "Spass"
                        Spass = CDbl(wfn.InnerText)
                    Case "Sact"
                        Sact = CDbl(wfn.InnerText)
                    Case "PileOffset"
                        PileOffset = CDbl(wfn.InnerText)
                    Case "PileOffsetRigidBehavior"
                        PileOffsetRigidBehavior = CBool(wfn.InnerText)
                    Case "PileOffsetStiffnessFactor"
                        PileOffsetStiffnessFactor = CDbl(wfn.InnerText)
                    Case "UsePileOffset"
                        UsePileOffset = CBool(wfn.InnerText)
                    Case "gSteel"
                        gSteel = CDbl(wfn.InnerText)
                    Case "gConc"
                        gConc = CDbl(wfn.InnerText)
                    Case "UseReinforcement"
                        UseReinforcement = CBool(wfn.InnerText)
                    Case "UsePlainConcrete"
                        UsePlainConcrete = CBool(wfn.InnerText)
                    Case "FcTP"
                        FcTP = CDbl(wfn.InnerText)
                    Case "FillWConcrete"
                        FillWConcrete = CBool(wfn.InnerText)
                    Case "UseCover"
                        UseCover = CBool(wfn.InnerText)
                    Case "UsePipeThread"
                        UsePipeThread = CBool(wfn.InnerText)
                    Case "ThreadReduce"
                        ThreadReduce = CDbl(wfn.InnerText)
                    Case "ConcreteEffectI"
                        ConcreteEffectI = CDbl(wfn.InnerText)
                    Case "LxUnbraced_Subgrade"
                        LxUnbraced_Subgrade = CDbl(wfn.InnerText)
                    Case "ConcMatIndex"
                        ConcMatIndex = CInt(wfn.InnerText)
                    Case "ConcSteelIndex"
                        ConcSteelIndex = CInt(wfn.InnerText)
                    Case "SteelMatIndex"
                        SteelMatIndex = CInt(wfn.InnerText)
                    Case "UnreinforcedConcMatIndex"
                        UnreinforcedConcMatIndex = CInt(wfn.InnerText)
                    Case "TimberMatIndex"
                        TimberMatIndex = CInt(wfn.InnerText)
                    Case "UseGFRP"
                        UseGFRP = CBool(wfn.InnerText)
                    Case "GFRPmatIndex"
                        GFRPmatIndex = CInt(wfn.InnerText)
                    Case "Sheet"
                        ' Sheet and CombinedSheet share the same sheet-pile reader; only the
                        ' target member differs.
                        ReadSheetPileXML(wfn, Sheet)
                    Case "Beam"
                        ReadSteelBeamFromXML(Beam, wfn)
                    Case "CombinedSheet"
                        ReadSheetPileXML(wfn, CombinedSheet)
                    Case "CombinedSheetData"
                        ReadCombinedSheetPileXML(wfn, CombinedSheetData)
                    Case "MyBoxSheet"
                        ' Like Lag_Settings, the box sheet pile is recreated rather than read into
                        ' the existing instance.
                        MyBoxSheet = New BoxSheetPile()
                        MyBoxSheet.ReadXML(wfn)
                    Case "UseDoubleChannel"
                        UseDoubleChannel = CBool(wfn.InnerText)
                    Case "ChannelOffset"
                        ChannelOffset = CDbl(wfn.InnerText)
                    Case "SP_ClaysIgnore"
                        SP_ClaysIgnore = CBool(wfn.InnerText)
                    Case "SP_ClaysM"
                        SP_ClaysM = CDbl(wfn.InnerText)
                    Case "Secant_EmptyPile_Different"
                        Secant_EmptyPile_Different = CBool(wfn.InnerText)
                    Case "Secant_EmptyPile_Size"
                        Secant_EmptyPile_Size = CDbl(wfn.InnerText)
                    Case "Secant_MultipleEmptyPiles"
                        Secant_MultipleEmptyPiles = CBool(wfn.InnerText)
                    Case "Secant_NemptyPiles"
                        Secant_NemptyPiles = CInt(wfn.InnerText)
                    Case "UseMultipleSlabs"
                        UseMultipleSlabs = CBool(wfn.InnerText)
                    Case "LslabSection"
                        ' The element name is LslabSection and the member is Lslabsection; VB
                        ' identifiers are case-insensitive, so these refer to the same member.
                        ReadDoubleArrayFromXML(wfn, Lslabsection)
                    Case "Diaphragms"
                        ' cind is the index of the last filled slot. Starting at -1 and
                        ' incrementing before each store puts the first section in slot 0. The
                        ' variable is scoped to this Case, so it restarts for every Diaphragms
                        ' element.
                        Dim cind As Integer = -1
                        Dim cn As Xml.XmlNode
                        For Each cn In wfn.ChildNodes
                            Select Case cn.LocalName
                                Case "Number"
                                    Dim Len As Integer = CInt(cn.InnerText)
                                    ' ReDim without Preserve creates a new array with indices 0 to
                                    ' Len, which is Len + 1 slots: a Number of 2 makes room for
                                    ' three sections at 0, 1 and 2. A negative Number such as -1
                                    ' stands for an empty list and sets the array to Nothing. The
                                    ' Number element therefore has to come before the sections,
                                    ' and a repeated Number discards the sections already read.
                                    If Len < 0 Then Diaphragm = Nothing Else ReDim Diaphragm(Len)
                                Case "Concrete_Section"
                                    cind += 1
                                    Diaphragm(cind) = New ConcreteSection(0)
                                    ' Each section is constructed with argument 0 and then filled
                                    ' by its own reader, with 20 passed through unchanged.
                                    Diaphragm(cind).ReadConcreteSectionXML(cn, 20)
                            End Select

                        Next
                    Case "UserBeams"
                        ' This uses the same count-then-entries scheme as the diaphragms. Number
                        ' sizes UserBeams to Number + 1 slots, and each UserBeam element fills the
                        ' next index, starting from 0.
                        Dim cind As Integer = -1
                        Dim cn As Xml.XmlNode
                        For Each cn In wfn.ChildNodes
                            Select Case cn.LocalName
                                Case "Number"
                                    Dim Len As Integer = CInt(cn.InnerText)
                                    If Len < 0 Then UserBeams = Nothing Else ReDim UserBeams(Len)
                                Case "UserBeam"
                                    cind += 1
                                    ' Unlike the diaphragms, no object is constructed here; the
                                    ' array slot is passed straight to ReadUserBeamXML.
                                    ReadUserBeamXML(cn, UserBeams(cind))
                            End Select

                        Next
                    Case "LagIndex_Conc"
                        LagIndex_Conc = CInt(wfn.InnerText)
                    Case "LagIndex_Timber"
                        LagIndex_Timber = CInt(wfn.InnerText)
                    Case "LagPosition"
                        LagPosition = CInt(wfn.InnerText)
                    Case "LagType"
                        LagType = CInt(wfn.InnerText)
                    Case "Lag_SteelFy"
                        Lag_SteelFy = CDbl(wfn.InnerText)
                    Case "Lag_SteelT"
                        Lag_SteelT = CDbl(wfn.InnerText)
                    Case "HasReinforcedSecondaryPile"
                        HasReinforcedSecondaryPile = CBool(wfn.InnerText)
                    Case "SecondaryPile"
                        ' An existing secondary pile is reused, so its reader writes into the
                        ' current section; a new one is created only when none is set.
                        If SecondaryPile Is Nothing Then SecondaryPile = New ConcreteSection(0)
                        SecondaryPile.ReadConcreteSectionXML(wfn, 20)
                    Case "VinylSheetPile"
                        ' MyVinylSheet, CorrugatedSheet and USERPLATE receive the child node list
                        ' rather than the node itself. They are read into their existing
                        ' instances, so each must already be set on the Wall before this method
                        ' runs.
                        MyVinylSheet.ReadXML(wfn.ChildNodes)
                    Case "CorrugatedSheet"
                        CorrugatedSheet.ReadXML(wfn.ChildNodes)
                    Case "Permeability"
                        Permeability = CDbl(wfn.InnerText)
                    ' The FEM3D mode and ratio values are stored exactly as parsed, with no range
                    ' check, so any integer or double the text converts to is accepted.
                    Case "FEM3DMODE"
                        FEM3DMODE = CInt(wfn.InnerText)
                    Case "FEM3D_RATIOI2"
                        FEM3D_RATIOI2 = CDbl(wfn.InnerText)
                    Case "FEM3D_RATIOI12"
                        FEM3D_RATIOI12 = CDbl(wfn.InnerText)
                    Case "FEM3D_RATIOA13"
                        FEM3D_RATIOA13 = CDbl(wfn.InnerText)
                    Case "FEM3D_RATIOA23"
                        FEM3D_RATIOA23 = CDbl(wfn.InnerText)
                    Case "USERPLATE"
                        USERPLATE.ReadXML(wfn.ChildNodes)
                    Case "IncludeReinforcementEI"
                        IncludeReinforcementEI = CBool(wfn.InnerText)
                    Case "SoldierPileIsDrilled"
                        SoldierPileIsDrilled = CBool(wfn.InnerText)
                    Case "PlainConcreteCodeMode"
                        PlainConcreteCodeMode = CInt(wfn.InnerText)
                    Case "HasFillerPile"
                        ' Boolean elements like this one expect text that CBool accepts, such as
                        ' True or False; any other text throws.
                        HasFillerPile = CBool(wfn.InnerText)
                End Select
            Next
        End Sub


    End Class
End Module
End Namespace
