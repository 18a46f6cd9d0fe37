Namespace DEEPEX2014

Public Class concreteCirc
    Inherits InelasticSection
    Public Overrides Sub inputConcreteCircular(ByVal ConfinedConcreteID, ByVal UnconfinedConcreteID, ByVal steelId, ByVal D, ByVal hc, ByVal numbars, ByVal bararea, Ec)
        MyBase.d = D
        InputCirPatch(ConfinedConcreteID, 20, 20, 0, 0, 0, (D - hc) / 2)
        InputCirPatch(UnconfinedConcreteID, 20, 4, 0, 0, (D - hc) / 2, D / 2)
        If numbars = 1 Then
            InputFiber(0, 0, bararea, steelId)
        ElseIf numbars = 0 Then
        Else
            InputCirLayer(steelId, numbars, bararea, 0, 0, (D - hc) / 2, "none", "none")
        End If
        GJ += (Ec / 1.4) * ((Math.PI * (D ^ 4)) / 64)

    End Sub
    Public Overrides Sub SectionRecorder(ByVal id)

        MyBase.PrintSection(id, GJ)

    End Sub
    Public Overrides Sub elementRecorder3D(ByVal id, ByVal nodei, ByVal nodej, ByVal geotrid)

        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " " & geotrid)

    End Sub
    Public Overrides Sub elementRecorder(ByVal id, ByVal nodei, ByVal nodej)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " 1")

    End Sub

End Class

Public Class ConcreteCirHollow
    Inherits InelasticSection
    Dim GJ As Single
    Public Overrides Sub inputConcreteCircularHollow(ByVal ConfinedConcreteID, ByVal UnconfinedConcreteID, ByVal steelId, ByVal Di, ByVal Dout, ByVal hc, ByVal numbars, _
   ByVal bararea, ByVal Ec)
        MyBase.d = Dout
        InputCirPatch(ConfinedConcreteID, 20, 20, 0, 0, Di / 2, ((Dout - hc) / 2))
        InputCirPatch(UnconfinedConcreteID, 20, 4, 0, 0, (Dout - hc) / 2, d / 2)
        If numbars = 1 Then
            InputFiber(0, 0, bararea, steelId)
        ElseIf numbars = 0 Then
        Else
            InputCirLayer(steelId, numbars, bararea, 0, 0, (Dout - hc) / 2, "none", "none")
        End If
        GJ = (Ec / (1.4) * (Math.PI * Dout ^ 4 / 64 - Math.PI * (Di ^ 4) / 64))
    End Sub
    Public Overrides Sub SectionRecorder(ByVal id)

        MyBase.PrintSection(id, GJ)
    End Sub
  
    Public Overrides Sub elementRecorder3D(ByVal id, ByVal nodei, ByVal nodej, ByVal geotrid)
        FileSystem.PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " " & geotrid)
    End Sub
    Public Overrides Sub elementRecorder(ByVal id, ByVal nodei, ByVal nodej)
        FileSystem.PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " 1")
    End Sub
End Class
Public Class ConcreteOct
    Inherits InelasticSection
    Public Overrides Sub inputConcreteCircular(ByVal ConfinedConcreteID, ByVal UnconfinedConcreteID, ByVal steelId, ByVal D, ByVal hc, ByVal numbars, ByVal bararea, Ec)
        MyBase.d = D
        InputCirPatch(ConfinedConcreteID, 20, 20, 0, 0, 0, (D - hc) / 2)
        InputCirPatch(UnconfinedConcreteID, 20, 4, 0, 0, (D - hc) / 2, D / 2)
        If numbars = 1 Then
            InputFiber(0, 0, bararea, steelId)
        ElseIf numbars = 0 Then
        Else
            InputCirLayer(steelId, numbars, bararea, 0, 0, (D - hc) / 2, "none", "none")
        End If
        GJ += (Ec / 1.4) * ((Math.PI * (D ^ 4)) / 64)

    End Sub
   
    Public Overrides Sub SectionRecorder(ByVal id)

        MyBase.PrintSection(id, GJ)
    End Sub
    Public Overrides Sub elementRecorder3D(ByVal id, ByVal nodei, ByVal nodej, ByVal geotrid)
        FileSystem.PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " " & geotrid)
    End Sub
    Public Overrides Sub elementRecorder(ByVal id, ByVal nodei, ByVal nodej)
        FileSystem.PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " 1")
    End Sub
End Class
Public Class ConcreteOctHollow
    Sub New()

    End Sub

End Class
End Namespace
