' Holds a shared list of prestressing reinforcement types and fills it with built-in defaults.
' SetDefault clears the list, adds seven entries defined in US units through SetDefaultUSunits,
' and converts them to the requested unit system when that system is above 1. Each entry pairs a
' Rebar with an ultimate force Pu, a modulus E and a material type code. ModifyUnits does the
' per-entry scaling that SetDefault relies on.
Option Strict On
Imports DEEPEX2014.MOD_Concrete

Namespace DEEPEX2014
Public Module MOD_PrestressedReinforcement
    ''' <summary>
    ''' Shared module-level list; SetDefault replaces its contents.
    ''' </summary>
    Public PrestressedReinforcements As New List(Of PrestressedReinforcement)

    Public Class PrestressedReinforcement
        Public R As Rebar
        Public Pu As Double
        Public E As Double
        ''' <summary>
        ''' Holds one of the TYPE_ constants below: 0 CFRP, 1 HSSS, 2 carbon steel.
        ''' </summary>
        Public Type As Integer
        Public Const TYPE_CFRP As Integer = 0
        Public Const TYPE_HSSS As Integer = 1
        Public Const TYPE_CS As Integer = 2

        Public Shared Sub SetDefault(ByRef MyU As Integer)
            PrestressedReinforcements.Clear()
            SetDefaultUSunits(PrestressedReinforcements)

            ' Unit system 1 or below keeps the US values. Above 1, each entry is converted from
            ' system 1 to MyU without rounding.
            If MyU > 1 Then
                Dim U As UnitConversion = DetermineUnitConvertor(1, MyU)

                For Each PS As PrestressedReinforcement In PrestressedReinforcements
                    PS.ModifyUnits(U, False)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Appends without clearing: three CFRP strands (type 0), two HSSS (type 1) and two carbon
        ''' steel (type 2). Ast is in square inches and Pu in kips.
        ''' </summary>
        Public Shared Sub SetDefaultUSunits(ByRef p As List(Of PrestressedReinforcement))
            Dim t As PrestressedReinforcement

            t = New PrestressedReinforcement
            t.R.Name = "7-strand wire 12.5 dia TR CFRP"
            t.R.D = 0.49
            t.R.Ast = 0.118 'in^2
            t.Pu = 41.4 'kip
            t.E = 22481
            t.Type = 0
            p.Add(t)

            t = New PrestressedReinforcement
            t.R.Name = "7-strand wire 15.2 dia TR CFRP"
            t.R.D = 0.6
            t.R.Ast = 0.179 'in^2
            t.Pu = 66.2
            t.E = 22481
            t.Type = 0
            p.Add(t)


            t = New PrestressedReinforcement
            t.R.Name = "7-strand wire 17.2 dia TR CFRP"
            t.R.D = 0.68
            t.R.Ast = 0.234 'in^2
            t.Pu = 86.6
            t.E = 22481
            t.Type = 0
            p.Add(t)


            t = New PrestressedReinforcement
            t.R.Name = "0.5-in HSSS"
            t.R.D = 0.52
            t.R.Ast = 0.167 'in^2
            t.Pu = 40.1
            t.E = 23500
            t.Type = 1
            p.Add(t)


            t = New PrestressedReinforcement
            t.R.Name = "0.6-in HSSS"
            t.R.D = 0.62
            t.R.Ast = 0.231 'in^2
            t.Pu = 55.4
            t.E = 23500
            t.Type = 1
            p.Add(t)


            t = New PrestressedReinforcement
            t.R.Name = "0.5-in Carbon Steel"
            t.R.D = 0.5
            t.R.Ast = 0.153 'in^2
            t.Pu = 38.9
            t.E = 28500
            t.Type = 2
            p.Add(t)

            t = New PrestressedReinforcement
            t.R.Name = "0.6-in Carbon Steel"
            t.R.D = 0.6
            t.R.Ast = 0.217 'in^2
            t.Pu = 58.6
            t.E = 28500
            t.Type = 2
            p.Add(t)

        End Sub
        ''' <summary>
        ''' Scales the rebar data, then E by U.E and Pu by U.F. Rounding to U.rfc and U.rF decimals
        ''' happens only when DoRound is set.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean)
            ModifyUnits_Rebar(R, U, DoRound)
            E *= U.E
            Pu *= U.F
            If DoRound Then
                E = Math.Round(E, U.rfc)
                Pu = Math.Round(Pu, U.rF)
            End If
        End Sub

    End Class

End Module
End Namespace
