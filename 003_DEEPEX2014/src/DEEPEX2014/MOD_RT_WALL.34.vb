' Declares a value-type record that bundles many Double arrays, plus arrays of line and
' helical-pile result records, under one name so a whole set of computed results can be stored and
' passed together. No field has an initializer, so every array starts as Nothing in a new instance
' and must be sized with ReDim or assigned before any element is written. Because the record is a
' Structure, assigning it or passing it ByVal copies only the array references, so both copies
' share and change the same arrays.
Imports DEEPEX2014.MOD_Strata
Imports elsn = DEEPEX2014.MOD_BasicLandslideResults


Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    ''' <summary>
    ''' All fields are public and nothing here checks them, so the structure does not keep its
    ''' arrays the same length; code that reads several arrays with one index relies on whoever
    ''' sized them.
    ''' </summary>
    Structure RT_Wall_Results

        ''' <summary>
        ''' Reading any of these arrays before it is sized throws a NullReferenceException, because
        ''' a default instance holds Nothing for each one.
        ''' </summary>
        Public Wwall() As Double
        Public Nres_Soil() As Double
        Public Nres_SUP() As Double
        Public Nres_water() As Double
        Public Fuplift_water() As Double
        Public Nres_Loads() As Double
        Public Ndr_Loads() As Double

        Public FZdown_LL() As Double
        Public FZup_LL() As Double
        Public FZdown_LP() As Double
        Public FZup_LP() As Double
        Public FZdown_FL() As Double
        Public FY_EQwall() As Double
        Public FY_EQsoil() As Double
        Public FZup_FL() As Double
        Public FY_SoilXY() As Double
        Public FZdfr_Edge() As Double
        Public Nbase() As Double

        Public FZdown_LL_U() As Double
        Public FZup_LL_U() As Double
        Public FZdown_LP_U() As Double
        Public FZup_LP_U() As Double
        Public FZdown_FL_U() As Double
        Public FZup_FL_U() As Double

        Public FXres_SoilX() As Double
        Public FXres_Sup() As Double
        Public FXres_LP() As Double
        Public FXres_LL() As Double
        Public FXres_LP_U() As Double
        Public FXres_LL_U() As Double
        Public FXresKey() As Double
        Public FXres() As Double

        Public FXdr_SoilX() As Double
        Public FDR_Edge() As Double

        Public FXdr_Water() As Double
        Public FXres_Water() As Double
        Public FXdr_EQwall() As Double
        Public FXdr_EQbackface() As Double

        Public FxDR_FL() As Double
        Public FxDR_LP() As Double
        Public FxDR_LL() As Double
        Public FxDR_FL_U() As Double
        Public FxDR_LP_U() As Double
        Public FxDR_LL_U() As Double
        Public FXdr_SUP() As Double

        Public FxDR() As Double

        Public MresW() As Double
        Public Mres_SoilY() As Double
        Public Mres_SoilXY() As Double
        Public Mres_LoadsX() As Double
        Public Mres_LoadsY() As Double

        Public Mres_FL() As Double
        Public Mres_LL() As Double
        Public Mres_LP() As Double
        Public Mres_FL_U() As Double
        Public Mres_LL_U() As Double
        Public Mres_LP_U() As Double

        Public MRes_Zfriction() As Double

        Public MresTotal() As Double

        Public Mdr_SoilX() As Double
        Public Mdrive_WaterX() As Double
        Public Mdrive_WaterY() As Double

        Public Mres_WaterX() As Double
        Public Mres_WaterY() As Double

        Public M_EQsoil() As Double
        Public M_EQwall() As Double
        Public M_EQbackface() As Double


        Public Mdr_FL() As Double
        Public Mdr_LL() As Double
        Public Mdr_LP() As Double
        Public Mdr_FL_U() As Double
        Public Mdr_LL_U() As Double
        Public Mdr_LP_U() As Double


        Public Mdrive_LoadsX() As Double
        Public Mdrive_LoadsY() As Double

        Public MDR_Edge() As Double
        Public Mdr() As Double
        Public Mnet() As Double

        Public qMax() As Double
        Public qMin() As Double
        Public FSrot() As Double
        Public FSpas() As Double

        ''' <summary>
        ''' These fields ending in _BC are separate arrays from Nbase, MresTotal, Mdr, qMax and
        ''' FSbear, so writing one set leaves the other unchanged.
        ''' </summary>
        Public Nbase_BC() As Double
        Public MresTotal_BC() As Double
        Public Mdr_BC() As Double

        Public B_BC() As Double

        Public eXX_BC() As Double
        Public qMax_BC() As Double
        Public Qu_BC() As Double
        Public FSbear_BC() As Double

        Public Qu() As Double  'Capacity for the Inclining load
        Public FSbear() As Double

        Public BackRT() As RT_Line

        ''' <summary>
        ''' This type is qualified through DEEPEX2014, while the next field names the same module
        ''' without that prefix; both resolve because the code sits inside namespace DEEPEX2014.
        ''' </summary>
        Public PileRES() As DEEPEX2014.MOD_HelicalPileResults.HelicalPileResults

        Public PYresp() As MOD_HelicalPileResults.PYresponse

    End Structure
End Module
End Namespace
