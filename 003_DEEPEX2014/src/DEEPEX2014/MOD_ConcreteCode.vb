' Builds a table of concrete design-code profiles and runs the checks that read them.
' SetDefaultConcreteCodes fills the shared ConcreteCodes array through SubSetDefaultCodes, which
' replaces it with 33 ConcreteCode entries, each with Index equal to its slot. A chosen profile
' supplies partial or reduction factors to ReturnDesignFyFc and Return_gammaSteel. Its GeneralType
' or Index picks the formula branch in the stirrup and bar spacing routines, and its crack
' coefficients feed CrackWidth. ExamineSlabShearSpacing and ExamineCrackWidthsSlab sit on top and
' write limits and pass/fail flags into Concrete_Check objects, while CrackWidth also appends a
' step-by-step calculation text to the caller's echo string.
Imports System.Math

Namespace DEEPEX2014
Public Module MOD_ConcreteCode
    ''' <summary>
    ''' Entry point that fills the shared ConcreteCodes table; callers must run it before any code
    ''' reads ConcreteCodes by slot number, because the table is empty or undersized until then.
    ''' </summary>
    Public Sub SetDefaultConcreteCodes()
        ' The empty Catch swallows every exception, so a failure part way leaves ConcreteCodes in
        ' whatever state the ReDim calls reached and the caller gets no error.
        Try
            ' The four-slot size is only temporary: SubSetDefaultCodes takes the array ByRef and
            ' re-dimensions it to 0..32, so ConcreteCodes ends with 33 entries.
            ReDim ConcreteCodes(3)
            ' An instance is needed only to call the member sub; once the array is rebuilt this
            ' object is no longer in it, and slot 0 is refilled with a fresh ACI-type profile.
            ConcreteCodes(0) = New ConcreteCode
            ConcreteCodes(0).SubSetDefaultCodes(ConcreteCodes)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' One design-code profile: factors, material limits, crack-width coefficients and flags.
    ''' SubSetDefaultCodes builds the standard set. The methods below read either this instance or
    ''' the profile passed in as MyC or CC to choose their formulas, so a caller can run one
    ''' profile's method against another profile's settings.
    ''' </summary>
    Public Class ConcreteCode
        Public Name As String
        ''' <summary>
        ''' Slot number in the code table; it stays -1 from the constructor until SubSetDefaultCodes
        ''' assigns the slot. Behaviour depends on particular values: 6 selects separate branches in
        ''' the spacing routines, 24 triggers the Return_gammaSteel threshold and 28 is what IsIS456
        ''' tests, so renumbering slots changes results.
        ''' </summary>
        Public Index As Integer
        Public Edition As String
        Public IsAllowable As Boolean
        ''' <summary>
        ''' Reduction factors used when UsesGamma is False: ReturnDesignFyFc multiplies fck by Fa
        ''' and fyk by Ft, and Return_gammaSteel returns 1/Ft. Gamma-based profiles set them all to
        ''' 1. Only profiles that do not use gamma assign FaSpriral.
        ''' </summary>
        Public Fb, Fv, Fa, FaSpriral, Ft As Double
        ''' <summary>
        ''' Left at 0 by the constructor; the loop in SubSetDefaultCodes sets 0.6 on every slot, and
        ''' no profile block changes it.
        ''' </summary>
        Public Fc_Plain As Double
        ''' <summary>
        ''' Chooses between the two design-value rules: True divides characteristic strengths by
        ''' gConc and gSteel, False multiplies them by Fa and Ft.
        ''' </summary>
        Public UsesGamma As Boolean
        ''' <summary>
        ''' Partial safety factors, used as divisors when UsesGamma is True. Non-gamma profiles keep
        ''' them at 1, so dividing by them would change nothing.
        ''' </summary>
        Public gConc, gSteel As Double
        '63
        Public UseCaver As Boolean
        Public CaverDes As String
        Public CaverDominiumDES As String
        Public Mcubic As Double
        Public HasRelevantOppositeCode As Boolean
        ''' <summary>
        ''' Slot number of another entry in the same table, -1 by default. Profiles use 5 or 7 with
        ''' HasRelevantOppositeCode True. Slots 1, 22, 28 and 31 store 1 with
        ''' HasRelevantOppositeCode False.
        ''' </summary>
        Public RelevantCodeIndex As Integer
        '92 crx
        Public EnableCrackingParameters As Boolean
        Public HasCrackingCheck As Boolean
        ''' <summary>
        ''' Coefficients read by CrackWidth. K1 to K4 form S_r_max = K3·c + K1·K2·K4·Phi/Rho, KTL
        ''' and KTS are the long- and short-term kt values, and FIS_Allow scales the yield stress to
        ''' the service steel stress.
        ''' </summary>
        Public Crack_K1, Crack_K2, Crack_K3, Crack_K4, Crack_KTL, Crack_KTS, FIS_Allow As Double
        ''' <summary>
        ''' Default widths in millimetres. CrackWidth compares against the values it receives from
        ''' the DesignSection or from its parameters, not against these fields.
        ''' </summary>
        Public Crack_AllowWidth_ShortTerm, Crack_AllowWidth_LongTerm As Double
        'deep shear code flags
        Public UseDeepShearCodes As Boolean
        ''' <summary>
        ''' Dead and live load factors; most EC2-type slots carry 1.3/1.5, while ACI-type, AS3600
        ''' and CSA slots keep 1.2/1.6.
        ''' </summary>
        Public FS_Live, FS_Dead As Double
        Public USE_DIF As Boolean
        Public DIF_SIZE As Double
        'max steel stresses
        Public eTension As Double
        Public Conc_max As Double
        Public Steel_max As Double
        ''' <summary>
        ''' accBending is copied from acc at construction and in each profile block, so a later
        ''' change to acc does not carry over. Slot 21 is the only profile where the two differ (acc
        ''' 1, accBending 0.85).
        ''' </summary>
        Public kt, acc, accBending, cot_th As Double
        ''' <summary>
        ''' Family selector compared by IsACI, IsEC2, IsAS3600, IsAS3600_2018 and IsCSA. The
        ''' constructor does not set it, so a bare instance has 0, which equals GENERALTYPE_EC2.
        ''' </summary>
        Public GeneralType As Integer
        Public Const GENERALTYPE_EC2 As Integer = 0
        Public Const GENERALTYPE_ACI As Integer = 1
        Public Const GENERALTYPE_AS3600_2009 As Integer = 2
        Public Const GENERALTYPE_AS3600_2018 As Integer = 3
        Public Const GENERALTYPE_IS456 As Integer = 4
        Public Const GENERALTYPE_CSA As Integer = 5
        ''' <summary>
        ''' Baseline values for a profile. Any field a profile block in SubSetDefaultCodes does not
        ''' assign keeps these; for example, the ACI-type slots inherit eTension 67.5, Conc_max 90,
        ''' Steel_max 500 and cot_th 2.5 from here.
        ''' </summary>
        Public Sub New()
            Name = "NO"
            Edition = "N/A"
            IsAllowable = False
            Fb = 1
            Fv = 1
            Fa = 1
            Ft = 1
            Mcubic = 0.83
            UsesGamma = False
            gConc = 1
            gSteel = 1
            UseCaver = False
            CaverDes = "N/A"
            CaverDominiumDES = "N/A"
            Index = -1
            HasCrackingCheck = False
            Crack_K1 = 0.8
            Crack_K2 = 0.5
            Crack_K3 = 3.4
            Crack_K4 = 0.425
            Crack_KTL = 0.4
            Crack_KTS = 0.6
            FIS_Allow = 0.8
            Crack_AllowWidth_ShortTerm = 0.3
            Crack_AllowWidth_LongTerm = 0.2
            UseDeepShearCodes = False
            FS_Dead = 1.2
            FS_Live = 1.6
            USE_DIF = True
            DIF_SIZE = 2.0
            eTension = 67.5
            Conc_max = 90
            Steel_max = 500
            kt = 0.85
            acc = 1
            ' Takes a snapshot of acc at this moment; the two fields are independent afterwards.
            accBending = acc
            cot_th = 2.5
        End Sub
        ''' <summary>
        ''' True for GeneralType 1. That covers slots 0 and 25 and also slots 27 and 30, which are
        ''' typed GENERALTYPE_ACI, so all four take the ACI branches in the spacing routines.
        ''' </summary>
        Public Function IsACI() As Boolean
            If (GeneralType = GENERALTYPE_ACI) Then Return True
            Return False
        End Function
        Public Function IsEC2() As Boolean
            If (GeneralType = GENERALTYPE_EC2) Then Return True
            Return False
        End Function
        ''' <summary>
        ''' Matches only GENERALTYPE_AS3600_2009 (slot 23). The profile typed AS3600_2018 (slot 26)
        ''' returns False here, so it falls through every AS3600 branch below.
        ''' </summary>
        Public Function IsAS3600() As Boolean
            If (GeneralType = GENERALTYPE_AS3600_2009) Then Return True
            Return False
        End Function
        Public Function IsAS3600_2018() As Boolean
            If (GeneralType = GENERALTYPE_AS3600_2018) Then Return True
            Return False
        End Function
        ''' <summary>
        ''' Tests the slot number rather than GeneralType. A profile typed GENERALTYPE_IS456 at any
        ''' slot other than 28 returns False, and any profile placed at slot 28 returns True.
        ''' </summary>
        Public Function IsIS456() As Boolean
            If (Index = 28) Then Return True
            Return False
        End Function
        Public Function IsCSA() As Boolean
            If (GeneralType = GENERALTYPE_CSA) Then Return True
            Return False
        End Function
        ''' <summary>
        ''' Rebuilds the caller's array, passed ByRef, as slots 0..32. A first pass gives every slot
        ''' a fresh object with shared defaults; then one block per slot overwrites the
        ''' profile-specific values. Every slot from 0 to 32 gets a block, and slot 0's block
        ''' appears twice with the same values. Later assignments win, so a block must come after
        ''' the loop to take effect.
        ''' </summary>
        Public Sub SubSetDefaultCodes(ByRef CC() As ConcreteCode)
            ' ReDim without Preserve drops the previous contents, so any profile the caller held
            ' in this array before the call is lost.
            ReDim CC(32)
            Dim ind As Integer

            ' The loop reaches GetUpperBound(0), 32, so every slot is non-Nothing before the
            ' blocks below index into it.
            For ind = 0 To CC.GetUpperBound(0)
                CC(ind) = New ConcreteCode
                'set crx default
                CC(ind).HasRelevantOppositeCode = False
                CC(ind).RelevantCodeIndex = -1
                CC(ind).Mcubic = 0.83
                ' Keeps the invariant that Index equals the array position; IsIS456 and the slot-6
                ' and slot-24 branches depend on it.
                CC(ind).Index = ind
                CC(ind).EnableCrackingParameters = False
                CC(ind).HasCrackingCheck = False
                CC(ind).Crack_K1 = 0.8
                CC(ind).Crack_K2 = 0.5
                CC(ind).Crack_K3 = 3.4
                CC(ind).Crack_K4 = 0.425
                CC(ind).Crack_KTL = 0.4
                CC(ind).Crack_KTS = 0.6
                CC(ind).FIS_Allow = 0.8
                CC(ind).Crack_AllowWidth_ShortTerm = 0.3
                CC(ind).Crack_AllowWidth_LongTerm = 0.2
                CC(ind).UseDeepShearCodes = False
                CC(ind).USE_DIF = True
                CC(ind).DIF_SIZE = 2
                ' Each slot starts as EC2-typed; a block must set GeneralType explicitly to become
                ' ACI, AS3600, IS456 or CSA.
                CC(ind).GeneralType = GENERALTYPE_EC2
                CC(ind).Fc_Plain = 0.6
            Next
            ' Slot 21 is the only profile with Conc_max 50, cot_th 1.2 and an accBending that
            ' differs from acc.
            ind = 21
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Greek Annex"
            CC(ind).Edition = "2004"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "EC2 ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini EC2"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 7 'reinf. caver
            ' One of four slots where EnableCrackingParameters is switched on; the loop set False
            ' on all others.
            CC(ind).EnableCrackingParameters = True
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.35
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 50
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = 0.85
            CC(ind).cot_th = 1.2
            'code 
            ind = 6
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Italian Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 450
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 2
            CC(ind).Index = ind
            CC(ind).Name = "EC2-German Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            ' Slot 2 departs from the common EC2-type values with eTension 25, Conc_max 100 and
            ' acc 0.85.
            CC(ind).eTension = 25
            CC(ind).Conc_max = 100
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 0.85
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 3
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Cyprus Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 4
            CC(ind).Index = ind
            CC(ind).Name = "EC2-French Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 1
            ' Slot 1 keeps HasRelevantOppositeCode False, so its RelevantCodeIndex of 1 points at
            ' itself.
            CC(ind).Index = ind
            CC(ind).Name = "EC2-2004"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = False
            CC(ind).RelevantCodeIndex = 1 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 100
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            ' Slot 22 carries the same name and values as slot 1; the two differ only in Index.
            ind = 22
            CC(ind).Index = ind
            CC(ind).Name = "EC2-2004"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = False
            CC(ind).RelevantCodeIndex = 1 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 100
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 5
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Austrian Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 7
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Netherlands Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            ' Slot 7 is the only profile with eTension 75.
            CC(ind).eTension = 75.0
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 8
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Czech Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 9
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Belgium Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            ' Slot 9 sets acc 0.85, and the next line copies it into accBending.
            CC(ind).acc = 0.85 '.8 italy 1.0 germany
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 10
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Slovakian Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 11
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Danish Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 650
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 12
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Finish Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            ' Slot 12 differs in several limits at once: eTension 20, Steel_max 700 and kt 1.
            CC(ind).eTension = 20
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 700
            CC(ind).kt = 1
            CC(ind).acc = 0.85
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 13
            CC(ind).Index = ind
            CC(ind).Name = "EC2-Swedish Annex"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            ' Slot 13 uses gSteel 1.2, so ReturnDesignFyFc gives fyd = 500/1.2 ≈ 416.7 for fyk 500
            ' instead of ≈ 434.8 with 1.15.
            CC(ind).gSteel = 1.2
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 14
            CC(ind).Index = ind
            ' Slots 14, 16 and 19 share slot 21's pattern: FS_Dead 1.35, cracking parameters
            ' enabled and RelevantCodeIndex 7, but they keep Conc_max 90 and cot_th 2.5.
            CC(ind).Name = "EC8-Greek Annex"
            CC(ind).Edition = "2004"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "EC2 ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini EC2"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 7 'reinf. caver
            CC(ind).EnableCrackingParameters = True
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.35
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 15
            CC(ind).Index = ind
            CC(ind).Name = "EC8-Italian Annex"
            CC(ind).Edition = "1998"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 16
            CC(ind).Index = ind
            CC(ind).Name = "EC8-Austrian Annex"
            CC(ind).Edition = "2004"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "EC2 ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini EC2"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 7 'reinf. caver
            CC(ind).EnableCrackingParameters = True
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.35
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 17
            CC(ind).Index = ind
            CC(ind).Name = "EC8-Bulgarian Annex"
            CC(ind).Edition = "1998"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 18
            CC(ind).Index = ind
            CC(ind).Name = "EC8-Cyprus Annex"
            CC(ind).Edition = "1998"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 19
            CC(ind).Index = ind
            CC(ind).Name = "EC8-Slovenian Annex"
            CC(ind).Edition = "2004"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "EC2 ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini EC2"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 7 'reinf. caver
            CC(ind).EnableCrackingParameters = True
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.35
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 20
            CC(ind).Index = ind
            CC(ind).Name = "EC8-French Annex"
            CC(ind).Edition = "1998"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
            'code 
            ind = 0
            ' This block sets no eTension, Conc_max, Steel_max or cot_th, so those stay at the
            ' constructor values. HasRelevantOppositeCode stays False from the loop, and the crack
            ' coefficients come from the loop too.
            CC(ind).Index = ind
            CC(ind).Name = "ACI 318-11"
            CC(ind).Edition = "2011"
            CC(ind).GeneralType = GENERALTYPE_ACI
            CC(ind).IsAllowable = False
            CC(ind).Fb = 0.9
            CC(ind).Fv = 0.75
            CC(ind).Fa = 0.65
            CC(ind).FaSpriral = 0.75
            CC(ind).Ft = 0.9
            CC(ind).UsesGamma = False
            CC(ind).gSteel = 1
            CC(ind).gConc = 1
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ACI ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            ' UseDeepShearCodes is True only on the non-gamma profiles (ACI-type, AS3600 and CSA).
            CC(ind).UseDeepShearCodes = True
            CC(ind).FS_Dead = 1.2
            CC(ind).FS_Live = 1.6
            CC(ind).acc = 1
            CC(ind).kt = 1
            CC(ind).accBending = CC(ind).acc

            ind = 25
            CC(ind).Index = ind
            CC(ind).Name = "ACI 318-19"
            CC(ind).Edition = "2019"
            CC(ind).GeneralType = GENERALTYPE_ACI
            CC(ind).IsAllowable = False
            CC(ind).Fb = 0.9
            CC(ind).Fv = 0.75
            CC(ind).Fa = 0.65
            CC(ind).FaSpriral = 0.75
            CC(ind).Ft = 0.9
            CC(ind).UsesGamma = False
            CC(ind).gSteel = 1
            CC(ind).gConc = 1
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ACI ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).UseDeepShearCodes = True
            CC(ind).FS_Dead = 1.2
            CC(ind).FS_Live = 1.6
            CC(ind).acc = 1
            CC(ind).kt = 1
            CC(ind).accBending = CC(ind).acc

            'code 
            ind = 23
            ' Slot 23 is the only profile that satisfies IsAS3600, so it alone takes the AS3600
            ' spacing formulas.
            CC(ind).Index = ind
            CC(ind).Name = "AS 3600-2009"
            CC(ind).Edition = "2009"
            CC(ind).GeneralType = GENERALTYPE_AS3600_2009
            CC(ind).IsAllowable = False
            CC(ind).Fb = 0.8
            CC(ind).Fv = 0.7
            CC(ind).Fa = 0.6
            CC(ind).FaSpriral = 0.75
            CC(ind).Ft = 0.8
            CC(ind).UsesGamma = False
            CC(ind).gSteel = 1
            CC(ind).gConc = 1
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ACI ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).UseDeepShearCodes = True
            CC(ind).FS_Dead = 1.2
            CC(ind).FS_Live = 1.6
            CC(ind).acc = 1
            CC(ind).kt = 1
            CC(ind).accBending = CC(ind).acc
            'code 
            ind = 24
            ' Slot 24 uses gConc 1.4 and gSteel 1.1, and Return_gammaSteel raises its steel factor
            ' to 1.4 above a yield threshold.
            CC(ind).Index = ind
            CC(ind).Name = "CN (China)"
            CC(ind).Edition = "-"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.1
            CC(ind).gConc = 1.4
            CC(ind).UseCaver = False
            CC(ind).CaverDes = " "
            CC(ind).CaverDominiumDES = " "
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 500
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5

            ind = 26
            ' Typed GENERALTYPE_AS3600_2018; only IsAS3600_2018 recognises it, and none of the
            ' spacing routines test that helper.
            CC(ind).Index = ind
            CC(ind).Name = "AS 3600-2018"
            CC(ind).Edition = "2018"
            CC(ind).GeneralType = GENERALTYPE_AS3600_2018
            CC(ind).IsAllowable = False
            CC(ind).Fb = 0.8
            CC(ind).Fv = 0.75
            CC(ind).Fa = 0.65
            CC(ind).FaSpriral = 0.65
            CC(ind).Ft = 0.85
            CC(ind).UsesGamma = False
            CC(ind).gSteel = 1
            CC(ind).gConc = 1
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ACI ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).UseDeepShearCodes = True
            CC(ind).FS_Dead = 1.2
            CC(ind).FS_Live = 1.6
            CC(ind).acc = 1
            CC(ind).kt = 1
            CC(ind).accBending = CC(ind).acc
            ' Rewrites slot 0 with the same values set earlier, so the final slot-0 profile is
            ' unchanged.
            ind = 0
            CC(ind).Index = ind
            CC(ind).Name = "ACI 318-11"
            CC(ind).Edition = "2011"
            CC(ind).GeneralType = GENERALTYPE_ACI
            CC(ind).IsAllowable = False
            CC(ind).Fb = 0.9
            CC(ind).Fv = 0.75
            CC(ind).Fa = 0.65
            CC(ind).FaSpriral = 0.75
            CC(ind).Ft = 0.9
            CC(ind).UsesGamma = False
            CC(ind).gSteel = 1
            CC(ind).gConc = 1
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ACI ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).UseDeepShearCodes = True
            CC(ind).FS_Dead = 1.2
            CC(ind).FS_Live = 1.6
            CC(ind).acc = 1
            CC(ind).kt = 1
            CC(ind).accBending = CC(ind).acc
            ind = 27
            ' Typed ACI despite its own reduction factors (Fv 0.85, Fa 0.7), so every IsACI branch
            ' applies to it.
            CC(ind).Index = ind
            CC(ind).Name = "AREMA-15"
            CC(ind).Edition = "2015"
            CC(ind).GeneralType = GENERALTYPE_ACI
            CC(ind).IsAllowable = False
            CC(ind).Fb = 0.9
            CC(ind).Fv = 0.85
            CC(ind).Fa = 0.7
            CC(ind).FaSpriral = 0.75 'this is not checked
            CC(ind).Ft = 0.9
            CC(ind).UsesGamma = False
            CC(ind).gSteel = 1
            CC(ind).gConc = 1
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ACI ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).UseDeepShearCodes = True
            CC(ind).FS_Dead = 1.2
            CC(ind).FS_Live = 1.6
            CC(ind).acc = 1
            CC(ind).kt = 1
            CC(ind).accBending = CC(ind).acc

            'code 
            ind = 28
            ' Both GeneralType and Index identify this slot as IS456, but IsIS456 tests only the
            ' Index. FS_Dead 1.5 equals FS_Live here.
            CC(ind).Index = ind
            CC(ind).Name = "IS456: 2000"
            CC(ind).Edition = "2021"
            CC(ind).GeneralType = GENERALTYPE_IS456
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = False
            CC(ind).RelevantCodeIndex = 1 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.5
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 100
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5

            'code 
            ind = 29
            ' The CSA block sets no CaverDes or CaverDominiumDES, so they stay "N/A". None of the
            ' spacing branches match GENERALTYPE_CSA.
            CC(ind).Index = ind
            CC(ind).Name = "CSA A23.2:19"
            CC(ind).Edition = "2019"
            CC(ind).GeneralType = GENERALTYPE_CSA
            CC(ind).IsAllowable = False
            CC(ind).Fb = 0.85
            CC(ind).Fv = 0.75
            CC(ind).Fa = 0.65
            CC(ind).FaSpriral = 0.75
            CC(ind).Ft = 0.85
            CC(ind).UsesGamma = False
            CC(ind).gSteel = 1
            CC(ind).gConc = 1
            CC(ind).UseCaver = False
            'crx
            CC(ind).UseDeepShearCodes = True
            CC(ind).FS_Dead = 1.2
            CC(ind).FS_Live = 1.6
            CC(ind).acc = 1
            CC(ind).kt = 1
            CC(ind).accBending = CC(ind).acc

            ind = 30
            ' Repeats slot 27's factors under a different Index.
            CC(ind).Index = ind
            CC(ind).Name = "AREMA-21"
            CC(ind).Edition = "2021"
            CC(ind).GeneralType = GENERALTYPE_ACI
            CC(ind).IsAllowable = False
            CC(ind).Fb = 0.9
            CC(ind).Fv = 0.85
            CC(ind).Fa = 0.7
            CC(ind).FaSpriral = 0.75 'this is not checked
            CC(ind).Ft = 0.9
            CC(ind).UsesGamma = False
            CC(ind).gSteel = 1
            CC(ind).gConc = 1
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ACI ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).UseDeepShearCodes = True
            CC(ind).FS_Dead = 1.2
            CC(ind).FS_Live = 1.6
            CC(ind).acc = 1
            CC(ind).kt = 1
            CC(ind).accBending = CC(ind).acc

            ind = 31
            ' Same values as slot 1 apart from Name and Index.
            CC(ind).Index = ind
            CC(ind).Name = "EC2-2004-Singapore"
            CC(ind).Edition = "1996"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = False
            CC(ind).RelevantCodeIndex = 1 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 100
            CC(ind).Steel_max = 600
            CC(ind).kt = 0.85
            CC(ind).acc = 1
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5

            ind = 32
            ' Slot 32 pairs Steel_max 450 with acc 0.85, unlike slot 6, which has Steel_max 450
            ' but acc 1.
            CC(ind).Index = ind
            CC(ind).Name = "NTC18"
            CC(ind).Edition = "2018"
            CC(ind).GeneralType = GENERALTYPE_EC2
            CC(ind).IsAllowable = False
            CC(ind).Fb = 1
            CC(ind).Fv = 1
            CC(ind).Fa = 1
            CC(ind).Ft = 1
            CC(ind).UsesGamma = True
            CC(ind).gSteel = 1.15
            CC(ind).gConc = 1.5
            CC(ind).UseCaver = False
            CC(ind).CaverDes = "ITA ULTIMO M2 EST RATIO NOTR"
            CC(ind).CaverDominiumDES = "archivio domini ITA"
            CC(ind).HasRelevantOppositeCode = True
            CC(ind).RelevantCodeIndex = 5 'reinf. caver
            CC(ind).HasCrackingCheck = False
            CC(ind).FS_Dead = 1.3
            CC(ind).FS_Live = 1.5
            CC(ind).USE_DIF = True
            CC(ind).DIF_SIZE = 2.0
            CC(ind).eTension = 67.5
            CC(ind).Conc_max = 90
            CC(ind).Steel_max = 450
            CC(ind).kt = 0.85
            CC(ind).acc = 0.85
            CC(ind).accBending = CC(ind).acc
            CC(ind).cot_th = 2.5
        End Sub
        ''' <summary>
        ''' Writes design strengths back through the ByRef arguments fcd and fyd. For a gamma
        ''' profile with fck 30, fyk 500, gConc 1.5 and gSteel 1.15 it gives fcd 20 and fyd ≈
        ''' 434.78. For slot 0 (Fa 0.65, Ft 0.9) it gives fcd 19.5 and fyd 450.
        ''' </summary>
        Public Sub ReturnDesignFyFc(ByRef fck As Double, ByRef fcd As Double, ByRef fyk As Double, ByRef fyd As Double, ByRef DoRound As Boolean, ByRef roundDig As Integer)
            'this function if called will return the appropriate design values for concrete and steel
            'based on that particular code, unit system and stagetype. 
            If UsesGamma = False Then
                fcd = fck * Fa
                fyd = fyk * Ft
            Else
                fcd = fck / gConc
                fyd = fyk / gSteel
            End If

            ' Math.Round without a MidpointRounding argument rounds halves to even, so with
            ' roundDig 1 a value of 0.25 becomes 0.2.
            If DoRound Then
                fcd = Math.Round(fcd, roundDig)
                fyd = Math.Round(fyd, roundDig)
            End If

        End Sub
        ''' <summary>
        ''' Returns the steel divisor. It is gSteel for gamma profiles and 1/Ft otherwise, so Ft 0.9
        ''' gives ≈ 1.111. Slot 24 alone switches to 1.4 when Fy reaches the threshold.
        ''' </summary>
        Public Function Return_gammaSteel(ByRef Fy As Double, ByRef MyI As ProjectInformation) As Double
            Dim a As Double = gSteel
            If (UsesGamma = False) Then a = 1.0 / Ft
            If (Me.Index = 24) Then
                Dim tresFy As Double = 499
                ' The threshold 499 is expressed in the stress units of UnitConvert(1) and
                ' rescaled to the project's system. For UnitSystem 2 the ratio would be 1, which
                ' is why that system skips the scaling.
                If (MyI.UnitSystem <> 2) Then tresFy *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
                If (Fy >= tresFy) Then a = 1.4
            End If
            Return a
        End Function
        ''' <summary>
        ''' Returns the maximum stirrup spacing in project units, branching on MyC rather than Me.
        ''' Each branch starts from a fixed limit and takes the minimum with geometric and
        ''' reinforcement-based limits. A profile matching no branch (for example CSA or the
        ''' AS3600_2018 type) returns the Double default 0.
        ''' </summary>
        Public Function ReturnMaxSpacing(ByRef CodeIndex As Integer, ByRef SL As ConcreteSection, ByRef ExamineSeismicB As Boolean, ByRef MyI As ProjectInformation, ByRef IsCircular As Boolean, ByRef MyC As ConcreteCode)

            Dim spShear, hc, hs As Double
            Dim Spk, Spi, Spj As Double

            ' hc is the smaller effective depth, measured from the first top or first bottom
            ' layer, whichever cover is larger; both layer arrays must hold at least one entry.
            hc = (SL.H - SL.RSbot(0).C)
            hc = Min(hc, SL.H - SL.RStop(0).C)
            hs = SL.H
            If MyC.IsACI Then
                'For ACI stirrups must be spaced less than d/2 oder 600 mm. See 11.4.5.1.
                spShear = hc / 2
                Spk = 24 ' in!
                ' UnitConvert is indexed by UnitSystem − 1. The ratio moves the value from the
                ' system stored at index 0 into the project's system.
                Spk = Spk * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                'set the maximum spacing
                spShear = Min(Spk, spShear)
            ElseIf (MyC.IsEC2 And MyC.Index <> 6) Then
                'based on EC2: 09.05.03 - Art. 135 

                Spk = 60  'mm

                ' EC2-type limits are given in UnitConvert(1) units. With UnitSystem 2 the ratio
                ' is 1, so Spk stays 60, and spShear becomes min(60, 0.75·hc).
                Spk = Spk * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx

                spShear = 0.75 * hc
                spShear = Min(Spk, spShear)

                ' Strengths are moved into UnitConvert(1) stress units before the ratio formula,
                ' so the result does not depend on the project's unit system.
                Dim fc As Double = SL.Fc * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                Dim fy As Double = SL.Fy * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                Dim Rhox As Double

                Try

                    ' Minimum shear steel ratio: fc 25 and fy 500 give 0.08·5/500 = 0.0008.
                    Rhox = 0.08 * System.Math.Sqrt(fc) / fy

                    If Not IsCircular Then
                        'Denote maximum spacing to be between vertical link lines.
                        Dim Asw As Double = SL.Rv.Ast * SL.Bf / SL.Sh
                        ' With Asw = Ast·Bf/Sh, this reduces to Ast/(Sh·Rhox). Ast 100, Sh 2 and
                        ' Rhox 0.0008 give 100/0.0016 = 62500, which the Min below then compares
                        ' with the geometric limit.
                        Spj = Asw / (Rhox * SL.Bf)
                    Else
                        'Assume pi*Dv*Ash is the link area and D its width.
                        Dim Asw As Double = 2 * SL.Rv.Ast
                        ' For circular sections, twice the link area is spread over the full
                        ' height H.
                        Spj = Asw / (Rhox * SL.H)
                    End If

                Catch ex As Exception
                    ' If anything in the Try block throws, Spj becomes 0, and the Min that follows
                    ' makes the returned spacing 0.
                    Spj = 0
                End Try

                ' Double division by zero does not throw, so a zero Sh or Rhox yields Infinity
                ' here and Min then keeps the earlier limit.
                spShear = Min(Spj, spShear)

                'Check for seismic
                If (ExamineSeismicB) Then
                    'In seismic zones, Re.: EC8: 5.4.3.2.2, 5.3.2.1
                    'the vertical spacing should be less than B/4 for hhigh ductility beam ends.
                    Spj = 0.25 * hs
                    ' The seismic chain takes the smallest of: a quarter of the full height hs,
                    ' 22.5 in UnitConvert(1) units, 8 times the smaller first-layer longitudinal
                    ' bar diameter, and 24 times the larger of 0.6 units and the link diameter.
                    spShear = Min(spShear, Spj)
                    Spj = 22.5 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx 'i.e. 6d 6d=270mm for fyk=400MPa

                    spShear = Min(spShear, Spj)
                    ' Reads layer 0 only, top and bottom, and their bar objects R must exist.
                    Spj = 8 * Min(SL.RStop(0).R.D, SL.RSbot(0).R.D)

                    spShear = Min(spShear, Spj)
                    Dim Dmin As Double = 0.6 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                    ' Dmin has a floor of 0.6 converted units; a thinner link still produces the
                    ' 24·Dmin limit from that floor.
                    Dmin = Max(Dmin, SL.Rv.D)
                    Spj = 24 * Dmin

                    spShear = Min(spShear, Spj)
                End If
            ElseIf (MyC.IsEC2 And MyC.Index = 6) Then
                'based on EC2: 09.05.03 - Art. 135 
                Spk = 100 / 3

                ' Slot 6 uses its own base limit of 100/3 units and 0.8·hc. Its seismic
                ' quarter-limit below uses hc instead of the full height, and its fixed cap is
                ' 12.5 units.
                Spk = Spk * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx

                spShear = 0.8 * hc
                spShear = Min(Spk, spShear)

                'Check for seismic
                If (ExamineSeismicB) Then
                    'In seismic zones, Re.: EC8: 5.4.3.2.2, 5.3.2.1
                    'the vertical spacing should be less than B/4 for hhigh ductility beam ends.
                    Spj = 0.25 * hc
                    spShear = Min(spShear, Spj)
                    Spj = 12.5 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx 'i.e. 6d 6d=270mm for fyk=400MPa
                    spShear = Min(spShear, Spj)
                    Spj = 8 * Min(SL.RStop(0).R.D, SL.RSbot(0).R.D)
                    spShear = Min(spShear, Spj)
                    Dim Dmin As Double = 0.6 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                    Dmin = Max(Dmin, SL.Rv.D)
                    Spj = 24 * Dmin

                    spShear = Min(spShear, Spj)
                End If
            ElseIf (MyC.IsAS3600) Then
                'For Shear

                Spk = 30
                ' Base limit is 30 converted units, capped at half the section height.
                Spk = Spk * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                Spk = Min(Spk, 0.5 * SL.H)

                spShear = Spk

                Dim fc As Double = SL.Fc * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                Dim fy As Double = SL.Fy * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                ' ff is the resisting width: Tw by default, H for rectangular sections and Bf for
                ' circular ones.
                Dim ff As Double = SL.Tw

                If (SL.Type = SimpleSectionTypes.SectionRectangular_Type) Then
                    ff = SL.H
                ElseIf (SL.Type = SimpleSectionTypes.SectionCircular_Type) Then
                    ff = SL.Bf
                End If

                ' Two steel-based limits, Ast·fy/(0.06·√fc·ff) and Ast·fy/(0.35·ff). Ast 100, fy
                ' 500, fc 25 and ff 300 give 50000/90 ≈ 555.6 and 50000/105 ≈ 476.2; the smaller
                ' one governs against the base limit.
                Spj = SL.Rv.Ast * fy / (0.06 * Math.Sqrt(fc) * ff)
                Spi = SL.Rv.Ast * fy / (0.35 * ff)

                spShear = Min(Spj, spShear)
                spShear = Min(Spi, spShear)
            ElseIf (MyC.IsIS456) Then
                ' Base limit is 30 converted units capped at 0.75·H; no steel-based limit is
                ' applied in this branch.
                Spk = 30
                Spk = Spk * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                Spk = Min(Spk, 0.75 * SL.H)

                spShear = Spk
                Dim ff As Double = SL.Tw
                'relative to depth:
                If SL.Type = 4 Then
                    ff = SL.H
                ElseIf SL.Type = 0 Then
                    ff = SL.Bf
                End If

            End If

            ' ReturnMaxSpacing has no As clause, so the Double is returned boxed as Object and
            ' converted again at the call site.
            Return spShear
        End Function
        ''' <summary>
        ''' Fills the shear-spacing fields of MyBM. The link spacing W.Sv must lie between a minimum
        ''' of four link diameters and the maximum from ReturnMaxSpacing, and the link diameter must
        ''' reach ExamineMinShearRsize. Spacing branches follow CC, while the minimum size follows
        ''' Me.
        ''' </summary>
        Public Sub ExamineSlabShearSpacing(ByRef W As ConcreteSection, ByRef MyI As ProjectInformation, ByRef ExamineSeismicB As Boolean, ByRef IsRectB As Boolean, ByRef MyBM As Concrete_Check, ByRef CC As ConcreteCode)

            Dim spMin, spMax, spMinM As Double

            ' Minimum clear spacing: a 10-unit link diameter gives spMin 40.
            spMin = W.Rv.D * 4.0
            ' The argument passes "not rectangular" as the circular flag, so only IsRectB False
            ' selects the circular formulas.
            spMax = Me.ReturnMaxSpacing(Me.Index, W, ExamineSeismicB, MyI, (IsRectB = False), CC)

            MyBM.Shear_MaxSpaceV = spMax
            MyBM.Shear_MinSpacev = spMin

            ' Both bounds are inclusive. If spMax comes back 0 (no matching code branch, or the
            ' failure path), any positive Sv fails.
            If W.Sv <= spMax And W.Sv >= spMin Then
                MyBM.Shear_MeetsSpacing = True
            Else
                MyBM.Shear_MeetsSpacing = False
            End If

            'validate min bar size for shear
            spMinM = ExamineMinShearRsize(Me.Index, W, ExamineSeismicB, MyI)
            ' Stored before the comparison so the report shows the limit even when the size check
            ' fails.
            MyBM.Shear_MinSize = spMinM

            ' With a required minimum of 0 (ACI, or EC2 without seismic), any link diameter of 0
            ' or more passes.
            If W.Rv.D >= MyBM.Shear_MinSize Then
                MyBM.Shear_MeetsMinSize = True
            Else
                MyBM.Shear_MeetsMinSize = False
            End If


        End Sub
        ''' <summary>
        ''' True when the section asks for high-seismic detailing and at least one stage uses
        ''' earthquake loading with a nonzero EQ_ax. Exit Function returns the default False, and
        ''' any exception is swallowed, returning the result found so far.
        ''' </summary>
        Public Function ExamineIfHighSeismicApplies(ByRef DS As DesignSection) As Boolean
            Dim st As Integer
            Dim Result As Boolean = False
            Try
                If (DS.ExamineHighSeismicReinfRequire = False) Then Exit Function

                ' The upper bound is inclusive, so GetNumberOfStages must be the last valid stage
                ' index. Only Staging(0) is scanned.
                For st = 0 To DS.GetNumberOfStages
                    ' A stage with EQ_Use set but EQ_ax exactly 0.0 does not count.
                    If DS.Staging(0).S(st).EQ_Use = True And Not DS.Staging(0).S(st).EQ_ax = 0.0 Then
                        Result = True
                        Exit For
                    End If
                Next st
            Catch ex As Exception

            End Try

            Return Result
        End Function
        ''' <summary>
        ''' Single-stage form of the check above; it has no exception handler, so a Nothing DS or ST
        ''' propagates an error.
        ''' </summary>
        Public Function ExamineIfHighSeismicApplies(ByRef DS As DesignSection, ByRef ST As Stage) As Boolean
            Dim Result As Boolean = False
            If DS.ExamineHighSeismicReinfRequire = False Then
                Exit Function
            End If

            If ST.EQ_Use And Not ST.EQ_ax = 0.0 Then
                Result = True
            End If
            Return Result
        End Function
        ''' <summary>
        ''' Returns the minimum link diameter in project units. GFRP sections are delegated
        ''' entirely, ACI gives 0, and EC2-type codes require 0.6 converted units only when seismic
        ''' detailing applies. Every other case leaves the Double default 0.
        ''' </summary>
        Public Function ExamineMinShearRsize(ByRef CodeIndex As Integer, ByRef SL As ConcreteSection, ByRef ExamineSeismicB As Boolean, ByRef MyI As ProjectInformation)
            Dim Dmin As Double
            If (SL.UseGFRP) Then
                ' GFRP sections return here regardless of the code family.
                Dmin = GFRP_DesignCode.MinShearReinfSize(SL, MyI)
                Return Dmin
            Else

                If Me.IsACI Then
                    Dmin = 0

                ElseIf (Me.IsEC2 And CodeIndex <> 6) Then  'based on EC2: 09.05.03 - Art. 135
                    ' Without seismic detailing, Dmin stays 0, so no minimum size is enforced.
                    If ExamineSeismicB Then
                        Dmin = 0.6 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                    End If

                ElseIf (Me.IsEC2 And CodeIndex = 6) Then  'based on EC2: 09.05.03 - Art. 135
                    If ExamineSeismicB Then
                        Dmin = 0.6 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                    End If

                ElseIf (Me.IsAS3600) Then
                End If
                Return Dmin
            End If
        End Function

        ''' <summary>
        ''' Returns the maximum longitudinal bar spacing and writes minimum clear spacings to
        ''' MinSpaceT and MinSpaceB through ByRef. Only ACI sets nonzero minimums. Codes outside the
        ''' ACI and EC2 branches return 0 for all three values.
        ''' </summary>
        Public Function ReturnMaxSpacingLongitudinalReinforcement(ByRef CodeIndex As Integer, ByRef SL As Slab, ByRef ExamineSeismicB As Boolean, ByRef MyI As ProjectInformation, ByRef IsCircular As Boolean, ByRef MinSpaceT As Double, ByRef MinSpaceB As Double, ByRef MyC As ConcreteCode)
            Dim spMm As Double  'wall flange
            Dim Spk, Fc, Fy, Asw, Dmin, Spj, Spi, Asl As Double
            Dim hc, hs As Double
            Dim MinB, MinT As Double

            ' Effective depth from the slab's first top and bottom covers; the smaller depth
            ' governs.
            hc = (SL.D - SL.Cbot(0))
            hc = Min(hc, SL.D - SL.Ctop(0))
            hs = SL.D

            If MyC.IsACI Then
                'For ACI stirrups must be spaced less than d/2 or 600 mm. See 11.4.5.1.
                MinB = 2.5 * SL.RTop(0).D
                MinT = 2.5 * SL.RBot(0).D

                ' Fy is moved into UnitConvert(0) stress units and multiplied by 1000 for the
                ' psi-based expressions below.
                Fy = SL.Fy * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                Fy *= 1000 'in psi for formula
                ' Length factor from UnitConvert(0) units into the project's units, applied to the
                ' fixed 15-unit term.
                Dim conv As Double = UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                If Not IsCircular Then
                    'set the maximum spacing to 3d or lesser
                    spMm = hs * 3.0
                    Spk = 18 ' in!
                    Spk = Spk * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                    spMm = Min(Spk, spMm)

                    ' With Fy 60000 the service stress 2·Fy/3 is 40000, so the first term is
                    ' 15·conv. The cover term subtracts 2.5·(cover − half bar diameter): cover 2
                    ' and bar 1 remove 3.75.
                    Dim spM2 As Double = (15 * (40000 / ((2 * Fy) / 3))) * conv - 2.5 * (SL.Ctop(0) - SL.RTop(0).D / 2)
                    Dim spM3 As Double = (15 * (40000 / ((2 * Fy) / 3))) * conv - 2.5 * (SL.Cbot(0) - SL.RBot(0).D / 2)
                    spMm = Min(spMm, spM2)
                    spMm = Min(spMm, spM3)
                Else
                    ' For circular sections the limit is a sixth of the circumference π·hc, capped
                    ' at 18 converted units.
                    Spj = Math.PI * hc / 6.0

                    'set the maximum spacing
                    Spk = 18 ' in!
                    Spk = Spk * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                    spMm = Min(Spj, Spk)
                End If

            ElseIf (MyC.IsEC2 And MyC.Index <> 6) Then
                'based on EC2: 09.05.03 - Art. 135 
                Spk = 50 'mm
                ' EC2-type limit is 50 units in UnitConvert(1), capped at 0.75·hc.
                Spk = Spk * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                spMm = 0.75 * hc
                spMm = Min(Spk, spMm)
                Fc = SL.Fc * UnitConvert(MyI.UnitSystem - 1).Dx / UnitConvert(1).Dx
                Fy = SL.Fy * UnitConvert(MyI.UnitSystem - 1).Dx / UnitConvert(1).Dx


            ElseIf (MyC.IsEC2 And MyC.Index = 6) Then
                'based on EC2: 09.05.03 - Art. 135 
                Spk = 100 / 3

                ' Slot 6 uses 100/3 units and 0.8·hc instead.
                Spk = Spk * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx

                spMm = 0.8 * hc
                spMm = Min(Spk, spMm)
            End If

            ' After the cross assignment, MinSpaceB holds 2.5 times the bottom bar diameter and
            ' MinSpaceT holds 2.5 times the top bar diameter.
            MinSpaceB = MinT
            MinSpaceT = MinB

            Return spMm
        End Function

        Public Function ReturnMinMaxLongReinforcementArea(ByRef CodeIndex As Integer, ByRef SL As Slab, ByRef ExamineSeismicB As Boolean, ByRef MyI As ProjectInformation, ByRef IsCircular As Boolean, ByRef MyC As ConcreteCode)
            Dim Flex, Shr As Double
            Dim Spk, Fc, Fy, conv, Cprime, hc, Dmin, Spj As Double
            Dim Ashear As Double
            hc = (SL.D - SL.Cbot(0))
            hc = Min(hc, SL.D - SL.Ctop(0))


            If MyC.IsACI Then
                'For ACI stirrups must be spaced less than d/2 or 600 mm. See 11.4.5.1.
                Dim MinB, MinT As Double
                MinB = 2.5 * SL.RTop(0).D
                MinT = 2.5 * SL.RBot(0).D

                Fy = SL.Fy * UnitConvert(MyI.UnitSystem - 1).Dx / UnitConvert(0).Dx
                Fy *= 1000 'in psi for formula
                Fc = SL.Fc * UnitConvert(MyI.UnitSystem - 1).Dx / UnitConvert(0).Dx
                Fc *= 1000 'in psi for formula
                Dim conv1 As Double = UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                conv1 = UnitConvert(0).A / UnitConvert(MyI.UnitSystem - 1).A

                If Not IsCircular Then
                    ' Cprime is an effective-depth area: the larger effective depth times Bw for
                    ' rectangular sections, or π/4 times the top effective depth squared for
                    ' circular ones.
                    Cprime = Max(SL.D - SL.Cbot(0), SL.D - SL.Ctop(0)) * SL.Bw
                Else
                    Cprime = Math.PI / 4.0 * (SL.D - SL.Ctop(0)) ^ 2
                End If
                'Min reinforcement
                Flex = 3 * Math.Sqrt(Fc) / Fy * Cprime
                Shr = 200 * Fy * Cprime
                'check for minimum reinforcement
                Flex = Max(Shr, Cprime)
                Flex *= conv
            ElseIf MyC.IsEC2 Then
                Fc = SL.Fc * UnitConvert(MyI.UnitSystem - 1).Dx / UnitConvert(1).Dx
                Fy = SL.Fy * UnitConvert(MyI.UnitSystem - 1).Dx / UnitConvert(1).Dx

            End If

        End Function

        ''' <summary>
        ''' Estimates the crack width wk in mm for the tension face chosen by CheckTopB. It builds
        ''' mean tensile strength, steel stress, effective reinforcement ratio, mean strain and
        ''' crack spacing, then multiplies spacing by strain. Each step is appended to echo,
        ''' IsAdequate is set against the DesignSection's allowable width, and wk is returned.
        ''' </summary>
        Public Function CrackWidth(ByRef CC As ConcreteCode, ByRef SL As ConcreteSection, ByRef IsCircularB As Boolean, CheckTopB As Boolean, ByRef FIS As Double, ByRef MyI As ProjectInformation, ByRef DurationIsLongB As Boolean, ByRef echo As String, ByRef IsAdequate As Boolean, ByRef DS As DesignSection, ByRef RebarSteel() As StructuralMaterial) As Double
            Dim Crack_AllowWidth As Double
            Dim Lconv As Double = 1.0
            Dim Fconv As Double = 1.0
            Dim Fc, Fy As Double
            Dim Bc, Hc, c, d, Phi, Astl As Double
            Dim Ect As Double = SL.E
            ' Rebar modulus comes from the section's material index, clamped to the last entry so
            ' an out-of-range index reads the last material.
            Dim Es As Double = RebarSteel(Min(SL.RebarMatIndex, RebarSteel.GetUpperBound(0))).E
            Dim Fcm, fctm, Sigma_s, As_ceff, Rho_p_eff, Alpha_e, Eps_smcm, Kt As Double
            Dim S_r_max As Double
            Fc = SL.Fc
            Fy = SL.Fy
            ' Geometry is read only for non-circular sections; with IsCircularB True, Bc, Hc, c,
            ' d, Phi and Astl all stay 0.
            If Not IsCircularB Then
                Bc = SL.Bf
                Hc = SL.H
                ' Takes cover, steel area and bar diameter from layer 0 of the chosen face only.
                If CheckTopB Then
                    c = SL.RStop(0).C
                    Astl = SL.RStop(0).Ast
                    Phi = SL.RStop(0).R.D
                Else
                    c = SL.RSbot(0).C
                    Astl = SL.RSbot(0).Ast
                    Phi = SL.RSbot(0).R.D
                End If

                ' d is computed before scaling, so d and Hc − d stay consistent through the ConvDX
                ' step.
                d = Hc - c

                ' Areas scale with the square of the length factor, so Astl uses ConvDX².
                Bc *= MyI.ConvDX
                d *= MyI.ConvDX
                Hc *= MyI.ConvDX
                c *= MyI.ConvDX
                Phi *= MyI.ConvDX
                Astl *= MyI.ConvDX ^ 2
            End If

            'Case when SI units are used (i.e. always!)
            If MyI.UnitSystem <> 2 Then    'non english
                ' For every unit system except 2, stresses are scaled by the fc ratio and lengths
                ' by the L ratio relative to UnitConvert(1); with system 2 both factors stay 1.
                Fconv = UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                Lconv = UnitConvert(MyI.UnitSystem - 1).L / UnitConvert(1).L
                Ect *= Fconv
                Es *= Fconv
                Fc *= Fconv
                Fy *= Fconv
                Bc *= Lconv
                d *= Lconv
                c *= Lconv
                Phi *= Lconv
                Astl *= (Lconv ^ 2)
            End If


            Dim Best_Width, x As Double
            Dim Critical As Double
            Dim AllowBest As Double

            ' The echo labels assume metres and MPa, which matches the converted units used in the
            ' formulas.
            echo += vbTab & "-Section width Bc = " & Bc & " m." & vbCrLf
            echo += vbTab & "-Section Effect depth .d = " & d & " m." & vbCrLf
            echo += vbTab & "-Section height h = " & Hc & " m." & vbCrLf
            echo += vbTab & "-Cover to center of bars c = " & c & " m." & vbCrLf
            echo += vbTab & "-Bar Diameter .PHI = " & Phi & " m." & vbCrLf
            echo += vbTab & "-Area of Tensile Steel .Astl =" & Astl & " m^2." & vbCrLf

            'Calculate mean concrete tensile strength Fctm
            Fcm = Fc + 8
            echo += vbTab & "-. fcm      = fck+8(MPa)    = " & Fcm & " MPa?" & vbCrLf

            ' Two tensile-strength rules: fck 30 gives 0.3·30^(2/3) ≈ 2.90. Above 50 the log form
            ' applies, so fck 60 gives fcm 68 and 2.12·ln(7.8) ≈ 4.35.
            If Fc <= 50 Then
                fctm = 0.3 * Fc ^ (2 / 3)
                echo += vbTab & "-. fctm     = 0.30*fck^(2/3)= " & fctm & " MPa.(fck<=C50/60) " & vbCrLf
            Else
                fctm = 2.12 * Math.Log(1 + (Fcm / 10))
                echo += vbTab & "-. fctm     = 2.12 * Ln(1 + fcm / 10)= " & fctm & " MPa.(fck>C50/60) " & vbCrLf
            End If
            Fctm = fctm


            'Calculate effective concrete tensile strength Fceff
            Dim Fctm_eff As Double = fctm
            ' Below, steel stress is FIS × FIS_Allow × Fy; FIS 1, the default FIS_Allow 0.8 and Fy
            ' 500 give 400. FIS 0 gives stress 0 and, through the floor below, a width of 0.
            echo += vbTab & "-. fct.eff  = fctm (by 28 days). " & vbCrLf
            'Calculate steel stresses for a cracked section Sigma_s
            Sigma_s = FIS * CC.FIS_Allow * Fy
            echo += vbTab & "-. Sigma_s  = " & Sigma_s & " MPa." & vbCrLf

            ' Calculate effective reinforcement ratio Rho_p.eff
            ' Calculate effective area of concrete in tension Ac.Eff

            As_ceff = 2.5 * Bc * (Hc - d)
            echo += vbTab & "-. Ac.eff   = 2.5*Bc*(h-d)  =" & As_ceff & "m^2." & vbCrLf

            ' Effective tension area is 2.5·Bc·(Hc − d), i.e. 2.5·Bc·c. Bc 1, c 0.05 and Astl
            ' 0.001 give Ac.eff 0.125 and Rho 0.008.
            Rho_p_eff = Astl / As_ceff
            echo += vbTab & "-. Rho_p.eff= As/Ac.eff     =   " & Rho_p_eff & vbCrLf

            ' Calculate modulus of elasticiy coefficient of steel to concrete Alpha_e

            Alpha_e = Es / Ect
            echo += vbTab & "-. Alpha_e  = Es/Ecm        =    " & Alpha_e & vbCrLf
            echo += vbCrLf

            ' Load duration chooses both kt (default 0.4 long, 0.6 short) and the allowable width
            ' from the DesignSection.
            If DurationIsLongB Then
                Kt = CC.Crack_KTL
                AllowBest = DS.Crack_AllowWidth_LongTerm
                echo += vbTab & "-. kt       =  " & Kt & " (for long term loading.)." & vbCrLf
            Else
                Kt = CC.Crack_KTS
                AllowBest = DS.Crack_AllowWidth_ShortTerm
                echo += vbTab & "-. kt       =  " & Kt & " (for short term loading.)." & vbCrLf
            End If
            ' The next strain subtracts a tension-stiffening term kt·fct/Rho·(1 + Alpha_e·Rho)
            ' from the steel stress before dividing by Es.
            echo += vbCrLf

            ' Calculate mean Strain Between concrete and reinforcement Eps_smcm
            Eps_smcm = (Sigma_s - Kt * Fctm_eff / Rho_p_eff * (1 + Alpha_e * Rho_p_eff)) / Es
            echo += vbTab & "-. (Eps_sm-Eps_cm) = (Sigma_s-kt*fct.eff/Rho_p.eff*(1+Alpha_e*Rho_p.eff))/Es= " & vbCrLf
            echo += vbTab & "-                  =  " & Eps_smcm & vbCrLf

            ' Floor on the strain: Sigma_s 400 and Es 200000 give 0.0012, which replaces any
            ' smaller or negative result.
            Dim Minimum As Double = 0.6 * Sigma_s / Es

            echo += "                   >= 0.6*Sigma_s/Es = " & Minimum & vbCrLf
            If Eps_smcm < Minimum Then
                Eps_smcm = Minimum
                echo += vbTab & "-                  =  " & Eps_smcm & vbCrLf
            End If

            echo += vbCrLf
            ' Find maximum final crack spacing Sr_max
            Dim k1, k2, k3, k4 As Double

            ' Crack-spacing coefficients come from CC, not Me, so the caller's profile governs.
            k1 = CC.Crack_K1
            k2 = CC.Crack_K2
            k3 = CC.Crack_K3
            k4 = CC.Crack_K4

            echo += vbTab & "-. Bond coefficient(k1)                =  " & k1 & vbCrLf
            echo += vbTab & "-. Strain distribution coefficient(k2) =  " & k2 & vbCrLf
            echo += vbTab & "-. NAD Value (k3)                      =  " & k3 & vbCrLf
            echo += vbTab & "-. NAD Value (k4)                      =  " & k4 & vbCrLf
            echo += vbTab & "-. c        =     " & c & " m. " & vbCrLf
            echo += vbTab & "-. Phi      =     " & Phi & " m. " & vbCrLf
            echo += vbCrLf
            ' Defaults give 3.4·c + 0.17·Phi/Rho; c 0.05, Phi 0.016 and Rho 0.02 give 0.17 + 0.136
            ' = 0.306 m.
            S_r_max = k3 * c + k1 * k2 * k4 * Phi / Rho_p_eff
            echo += vbTab & "-. S_r.max  = k3*c + k1*k2*k4*Phi/Rho_p.eff =    " & S_r_max & " m. " & vbCrLf
            echo += vbCrLf
            ' Calculate crack width WK
            Crack_AllowWidth = S_r_max * Eps_smcm
            ' The metre result is converted to mm: 0.306 m × 0.0012 gives 0.367 mm.
            Crack_AllowWidth *= 1000 '( in MM!)
            echo += vbTab & "-. wk       = S_r.max * ( Eps_sm-Eps_cm)    =     " & Crack_AllowWidth & " mm. " & vbCrLf

            ' The comparison is inclusive, so a width equal to the allowable passes; 0.367 mm
            ' fails against 0.3 mm.
            If Crack_AllowWidth <= AllowBest Then

                IsAdequate = True
                echo += vbTab & "  wk < " & AllowBest & " mm.   --->  O.K !" & vbCrLf
            Else
                IsAdequate = False
                echo += vbTab & "  wk > " & AllowBest & " mm.   --->  N.G !" & vbCrLf
            End If
            Return Crack_AllowWidth
        End Function
        ''' <summary>
        ''' Same calculation as the overload above, except the long- and short-term allowable widths
        ''' come in as arguments instead of from a DesignSection; ExamineCrackWidthsSlab uses this
        ''' form.
        ''' </summary>
        Public Function CrackWidth(ByRef CC As ConcreteCode, ByRef SL As ConcreteSection, ByRef IsCircularB As Boolean, CheckTopB As Boolean, ByRef FIS As Double, ByRef MyI As ProjectInformation, ByRef DurationIsLongB As Boolean, ByRef echo As String, ByRef IsAdequate As Boolean, ByRef Crack_AllowWidth_LongTerm As Double, ByRef Crack_AllowWidth_ShortTerm As Double, ByRef RebarSteel() As StructuralMaterial) As Double
            Dim Crack_AllowWidth As Double
            Dim Lconv As Double = 1.0
            Dim Fconv As Double = 1.0
            Dim Fc, Fy As Double
            Dim Bc, Hc, c, d, Phi, Astl As Double
            Dim Ect As Double = SL.E
            ' Es must be nonzero: it divides the strain and the floor, and Alpha_e uses it.
            Dim Es As Double = RebarSteel(Min(SL.RebarMatIndex, RebarSteel.GetUpperBound(0))).E
            Dim Fcm, fctm, Sigma_s, As_ceff, Rho_p_eff, Alpha_e, Eps_smcm, Kt As Double
            Dim S_r_max As Double
            Fc = SL.Fc
            Fy = SL.Fy
            ' Top face is chosen for non-negative moments by the caller; the flag only selects
            ' which layer-0 data is read.
            If Not IsCircularB Then
                Bc = SL.Bf
                Hc = SL.H
                If CheckTopB Then
                    c = SL.RStop(0).C
                    Astl = SL.RStop(0).Ast
                    Phi = SL.RStop(0).R.D
                Else
                    c = SL.RSbot(0).C
                    Astl = SL.RSbot(0).Ast
                    Phi = SL.RSbot(0).R.D
                End If

                ' c is measured to the bar centre, so Hc − d equals that cover distance.
                d = Hc - c

                Bc *= MyI.ConvDX
                d *= MyI.ConvDX
                Hc *= MyI.ConvDX
                c *= MyI.ConvDX
                Phi *= MyI.ConvDX
                Astl *= MyI.ConvDX ^ 2
            End If

            'Case when SI units are used (i.e. always!)
            If MyI.UnitSystem <> 2 Then    'non english
                ' With UnitSystem 2 the factors stay 1, and values pass through with only the
                ' ConvDX scaling.
                Fconv = UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                Lconv = UnitConvert(MyI.UnitSystem - 1).L / UnitConvert(1).L
                Ect *= Fconv
                Es *= Fconv
                Fc *= Fconv
                Fy *= Fconv
                Bc *= Lconv
                d *= Lconv
                c *= Lconv
                Phi *= Lconv
                Astl *= (Lconv ^ 2)
            End If


            Dim Best_Width, x As Double
            Dim Critical As Double
            Dim AllowBest As Double

            echo += vbTab & "-Section width Bc = " & Bc & " m." & vbCrLf
            echo += vbTab & "-Section Effect depth .d = " & d & " m." & vbCrLf
            echo += vbTab & "-Section height h = " & Hc & " m." & vbCrLf
            echo += vbTab & "-Cover to center of bars c = " & c & " m." & vbCrLf
            echo += vbTab & "-Bar Diameter .PHI = " & Phi & " m." & vbCrLf
            echo += vbTab & "-Area of Tensile Steel .Astl =" & Astl & " m^2." & vbCrLf

            'Calculate mean concrete tensile strength Fctm
            Fcm = Fc + 8
            echo += vbTab & "-. fcm      = fck+8(MPa)    = " & Fcm & " MPa?" & vbCrLf

            ' The branch switches on fck after unit conversion, so it relies on Fc being in the
            ' UnitConvert(1) stress unit.
            If Fc <= 50 Then
                fctm = 0.3 * Fc ^ (2 / 3)
                echo += vbTab & "-. fctm     = 0.30*fck^(2/3)= " & fctm & " MPa.(fck<=C50/60) " & vbCrLf
            Else
                fctm = 2.12 * Math.Log(1 + (Fcm / 10))
                echo += vbTab & "-. fctm     = 2.12 * Ln(1 + fcm / 10)= " & fctm & " MPa.(fck>C50/60) " & vbCrLf
            End If
            Fctm = fctm


            'Calculate effective concrete tensile strength Fceff
            Dim Fctm_eff As Double = fctm
            echo += vbTab & "-. fct.eff  = fctm (by 28 days). " & vbCrLf
            'Calculate steel stresses for a cracked section Sigma_s
            Sigma_s = FIS * CC.FIS_Allow * Fy
            echo += vbTab & "-. Sigma_s  = " & Sigma_s & " MPa." & vbCrLf

            ' Calculate effective reinforcement ratio Rho_p.eff
            ' Calculate effective area of concrete in tension Ac.Eff

            As_ceff = 2.5 * Bc * (Hc - d)
            echo += vbTab & "-. Ac.eff   = 2.5*Bc*(h-d)  =" & As_ceff & "m^2." & vbCrLf

            ' If Astl is 0 while Ac.eff is positive, Rho is 0. The stiffening term then becomes
            ' infinite in Double arithmetic, the strain drops to the floor, and the spacing term
            ' Phi/Rho makes wk infinite, so the check fails.
            Rho_p_eff = Astl / As_ceff
            echo += vbTab & "-. Rho_p.eff= As/Ac.eff     =   " & Rho_p_eff & vbCrLf

            ' Calculate modulus of elasticiy coefficient of steel to concrete Alpha_e

            Alpha_e = Es / Ect
            echo += vbTab & "-. Alpha_e  = Es/Ecm        =    " & Alpha_e & vbCrLf
            echo += vbCrLf

            ' The allowable width comes straight from the matching argument, so a caller can
            ' override the DesignSection values.
            If DurationIsLongB Then
                Kt = CC.Crack_KTL
                AllowBest = Crack_AllowWidth_LongTerm
                echo += vbTab & "-. kt       =  " & Kt & " (for long term loading.)." & vbCrLf
            Else
                Kt = CC.Crack_KTS
                AllowBest = Crack_AllowWidth_ShortTerm
                echo += vbTab & "-. kt       =  " & Kt & " (for short term loading.)." & vbCrLf
            End If
            echo += vbCrLf

            ' Calculate mean Strain Between concrete and reinforcement Eps_smcm
            Eps_smcm = (Sigma_s - Kt * Fctm_eff / Rho_p_eff * (1 + Alpha_e * Rho_p_eff)) / Es
            echo += vbTab & "-. (Eps_sm-Eps_cm) = (Sigma_s-kt*fct.eff/Rho_p.eff*(1+Alpha_e*Rho_p.eff))/Es= " & vbCrLf
            echo += vbTab & "-                  =  " & Eps_smcm & vbCrLf

            ' The floor depends only on stress, so a high reinforcement ratio cannot reduce the
            ' strain below 60 % of Sigma_s/Es.
            Dim Minimum As Double = 0.6 * Sigma_s / Es

            echo += "                   >= 0.6*Sigma_s/Es = " & Minimum & vbCrLf
            If Eps_smcm < Minimum Then
                Eps_smcm = Minimum
                echo += vbTab & "-                  =  " & Eps_smcm & vbCrLf
            End If

            echo += vbCrLf
            ' Find maximum final crack spacing Sr_max
            Dim k1, k2, k3, k4 As Double

            k1 = CC.Crack_K1
            k2 = CC.Crack_K2
            k3 = CC.Crack_K3
            k4 = CC.Crack_K4

            echo += vbTab & "-. Bond coefficient(k1)                =  " & k1 & vbCrLf
            echo += vbTab & "-. Strain distribution coefficient(k2) =  " & k2 & vbCrLf
            echo += vbTab & "-. NAD Value (k3)                      =  " & k3 & vbCrLf
            echo += vbTab & "-. NAD Value (k4)                      =  " & k4 & vbCrLf
            echo += vbTab & "-. c        =     " & c & " m. " & vbCrLf
            echo += vbTab & "-. Phi      =     " & Phi & " m. " & vbCrLf
            echo += vbCrLf
            ' Spacing grows with cover and with Phi/Rho: doubling the bar diameter at the same
            ' ratio doubles the second term.
            S_r_max = k3 * c + k1 * k2 * k4 * Phi / Rho_p_eff
            echo += vbTab & "-. S_r.max  = k3*c + k1*k2*k4*Phi/Rho_p.eff =    " & S_r_max & " m. " & vbCrLf
            echo += vbCrLf
            ' Calculate crack width WK
            Crack_AllowWidth = S_r_max * Eps_smcm
            Crack_AllowWidth *= 1000 '( in MM!)
            echo += vbTab & "-. wk       = S_r.max * ( Eps_sm-Eps_cm)    =     " & Crack_AllowWidth & " mm. " & vbCrLf

            ' IsAdequate is always assigned, so the caller's earlier value never leaks through.
            If Crack_AllowWidth <= AllowBest Then

                IsAdequate = True
                echo += vbTab & "  wk < " & AllowBest & " mm.   --->  O.K !" & vbCrLf
            Else
                IsAdequate = False
                echo += vbTab & "  wk > " & AllowBest & " mm.   --->  N.G !" & vbCrLf
            End If
            Return Crack_AllowWidth
        End Function

        ''' <summary>
        ''' Finds the load case with the highest FIS in BC and runs CrackWidth once for it. Top or
        ''' bottom face follows the sign of that case's Mx in MyL. The result and its pass flag are
        ''' stored on BCbase. MyL must have at least as many entries as BC, because it is indexed by
        ''' the same i.
        ''' </summary>
        Public Sub ExamineCrackWidthsSlab(ByRef MyW As ConcreteSection, ByRef MyL() As BeamLoad, ByRef BCbase As Concrete_Check, ByRef BC() As Concrete_Check, ByRef CC As ConcreteCode, ByRef IsCircularB As Boolean, ByRef echo As String, ByRef MyI As ProjectInformation, ByRef DurationIsLongB As Boolean, ByRef Crack_AllowWidth_LongTerm As Double, ByRef Crack_AllowWidth_ShortTerm As Double, ByRef RebarSteel() As StructuralMaterial)
            Dim CheckTopFiber As Boolean = False
            Dim SLoad As Integer
            Dim loadcase, i, k As Integer
            Dim BestFIS As Double
            Dim BestMG As Boolean
            Dim WkL As Double
            ' BestFIS starts at the Double default 0, so only cases with positive FIS are
            ' selected.
            For i = 0 To BC.GetUpperBound(0)

                ' Strictly greater keeps the first of tied cases: FIS values 0.5, 0.9 and 0.9
                ' select index 1.
                If BC(i).FIS > BestFIS Then
                    BestFIS = BC(i).FIS
                    ' A non-negative Mx checks the top layer and a negative Mx the bottom. If no
                    ' case is selected, the bottom layer is checked with FIS 0, which gives a
                    ' width of 0.
                    If MyL(i).Mx >= 0 Then CheckTopFiber = True Else CheckTopFiber = False
                    k = i

                End If
            Next i
            ' BestMG receives IsAdequate by reference and becomes Crack_Good below.
            WkL = CrackWidth(CC, MyW, IsCircularB, CheckTopFiber, BestFIS, MyI, DurationIsLongB, echo, BestMG, Crack_AllowWidth_LongTerm, Crack_AllowWidth_ShortTerm, RebarSteel)

            ' Crack_Checked is set even when no case had positive FIS, so the stored width may
            ' come from the zero-stress case.
            BCbase.Crack_Checked = True
            BCbase.Crack_IsTop = CheckTopFiber
            BCbase.Crack_Good = BestMG
            BCbase.Crack_Width = WkL

        End Sub

    End Class

End Module
End Namespace
