Imports System.ComponentModel
Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The circular tunnel's spring model as Calc All runs it for a section on the wall model
''' (DeepCalculator.CalculateALLnew): NLcircularTunnel writes an 80-node lining ring on radial and
''' tangential soil springs, runs part 002's FEMengine.exe from the FEMsolver folder and reads the
''' lining forces back.
''' </summary>
Public Class CircularTunnelTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>Types the text and leaves the box as WinForms does: Validating, then Validated.</summary>
    Private Shared Sub Enter(c As Control, text As String)
        c.Text = text
        GetType(Control).GetMethod("OnValidating", BF).Invoke(c, {New CancelEventArgs})
        GetType(Control).GetMethod("OnValidated", BF).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub TunnelFromTheWizardGetsTheLiningHoopForcesOfItsGroundStresses()
        Dim DS = FEM2DAnalysisTests.NewProject("Tunnel")

        ' The tunnel wizard (the main window's tunnel wizard button): a TBM tunnel of radius 10 ft,
        ' centre at x 60, z -30, whose question "switch to the FEM?" is answered No, so the section
        ' stays on the wall model (the question is asked only where FEM is off).
        DS.UseFE = True
        Dim wiz As New Tunnel_Wizard(DS, False)
        Enter(FormHandlersTests.M(wiz, "TXT_TBM_radius"), "10")
        Enter(FormHandlersTests.M(wiz, "txt_tbm_xc"), "60")
        Enter(FormHandlersTests.M(wiz, "TXT_tbm_zc"), "-30")
        GetType(Control).GetMethod("OnClick", BF).Invoke(FormHandlersTests.M(wiz, "BTNOk"), {EventArgs.Empty})
        DS.UseFE = False
        DS.Nstages = DS.GetNumberOfStages()

        ' What Calc All does for a circular tunnel of a section on the wall model.
        Dim TI = DS.TunnelInstances(0)
        Dim Tunnel As TunnelSection = TunnelSection.ReturnBasedOnTag(TI.SectionTag, Project3D.TunnelSections)
        Dim NLtunnel As New NLcircularTunnel(TI.x, TI.z, Tunnel.r, TI.getAnalysisSection(DS.Nstages + 1, Project3D.TunnelSections, True), DS)
        NLtunnel.TunnelSection.adjustLiningStiffness(TI.ReturnApplicableStiffnessAdjustmentFactorsForAllStages(DS.GetNumberOfStages, DS, Project3D))
        NLtunnel.PrepAnalysis(TI.TunnelResults)
        DeepCalculator.CalculateTunnelSurcharges(DS, 0, False, Project3D)
        NLtunnel.analyze(TI.TunnelResults)

        ' The lining is in from stage 1. By hand (soil 120 pcf, Ko 0.76 at the centre 30 ft down):
        ' sv = 3.6 ksf, sh = 2.73 ksf; a flexible ring carries N = sv R = 36 kip/ft at the
        ' springline (node 0) and sh R = 27.3 kip/ft at the crown (node 20), which the springs'
        ' reaction to the ring's ovalling lifts toward the mean (sv + sh) R / 2 = 31.7 kip/ft.
        ' Compression is positive; the crown moves down and the springline out.
        Dim R = TI.TunnelResults(0)
        Assert.InRange(R.Ni(0, 1), 35.0, 37.0)
        Assert.InRange(R.Ni(20, 1), 27.3, 31.7)
        Assert.True(R.dy(20, 1) < 0 AndAlso R.dx(0, 1) > 0, "crown dy " & R.dy(20, 1) & ", springline dx " & R.dx(0, 1))
    End Sub
End Class
