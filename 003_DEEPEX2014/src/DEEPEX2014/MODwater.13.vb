' Builds and prepares the seepage grid for a section with two retaining walls. The first routine
' lays out columns left of the first wall, between the walls and right of the second wall. It
' spaces rows down to each wall's toe and then to the grid bottom, lets the boundary-point
' routines add rows, and snaps one node per column to the ground surface and one to the water
' table. It then fills soil permeabilities and returns the wall column and toe row indices. The
' second routine reads Pw and those indices and sets the flow boundaries: impermeable wall faces,
' fixed-head side edges and an impermeable bottom row, with starting heads taken from the stage
' water levels.
Imports System.Math
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014
Partial Module MODwater

    ''' <summary>
    ''' Pw(column,row) gets node coordinates where row 0 lies at TOPz and Y falls as the row index
    ''' grows; Ny_A receives, per column, the row of the water-table node, and nxW1, nxW2, nyW,
    ''' nxW1R, nxW2R and nyWR return the wall face columns and toe rows that
    ''' Set_DefaultFlowBoundaries_2WALLS takes as input.
    ''' </summary>
    Public Sub Set_GroundWaterGrid_2WALLS(ByVal MyN As Integer, ByRef MyST As Stage, ByRef MySTR As Stage, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef GWTR As GroundWaterStageData, ByRef GRF As GraphSetting, ByRef Ny_A() As Integer, ByRef nxW1 As Integer, ByRef nxW2 As Integer, ByRef nyW As Integer, ByRef nxW1R As Integer, ByRef nxW2R As Integer, ByRef nyWR As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByVal MyB As Boring, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef P3 As Project3D_Deep)
        'crea la griglia nella matrice "Pw(,)" per un modello con due pareti
        Dim i As Integer, j As Integer
        Dim Nx As Integer    'n. punti griglia
        Dim Ny As Integer    'n. punti griglia
        Dim Nx1 As Integer   'n. intervalli griglia a sinistra della parete 1
        Dim Ny1 As Integer   'n. intervalli griglia tra le due pareti
        Dim Nx2 As Integer   'n. intervalli griglia a destra della parete 2
        Dim Ns As Integer    'indice ultimo punto della superficie
        '
        Dim DX As Double = 5.0      'passo griglia orizzontale.
        Dim DY As Double = 5.0      'passo minimo griglia verticale
        '
        DY = Min(DY, Round((DS.Staging(0).MyWall.X - MyST.SurfaceL(0).X) / 5, 1))
        If Not P3.GeneralInfo.UnitSystem < 2 Then DY = Min(DY, 1.5)
        DY = Min(DY, DS.Staging(0).MyWall.L / 10)
        DY = Min(DY, DS.Staging(1).MyWall.L / 20)
        DX = DY
        '
        Dim TOPz As Double      'quota superiore della griglia
        ' DX is also capped so at least five columns fit left of the first wall and five in the
        ' gap from the first wall's back face (X+W) to the second wall; DY is then kept no larger
        ' than DX. With the example above and the second wall at X=22 with W=1, the gap of 9
        ' allows 1.8, so DX=DY=1.5.
        Dim DXlim As Double = Round((DS.Staging(0).MyWall.X - MyST.SurfaceL(0).X) / 5, 2)
        DX = Min(DX, DXlim)
        DX = Min(DX, (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X - DS.Staging(0).MyWall.W) / 5)
        DY = Min(DY, DX)
        '
        Dim DX1 As Double       'passo orizzontale a sinistra (calcolato)
        Dim DXW As Double       'passo orizzontale tra le pareti (calcolato)
        Dim DX2 As Double       'passo orizzontale a destra (calcolato)
        Dim DY1 As Double       'passo verticale sopra la punta palo (calcolato)
        Dim DY2 As Double       'passo verticale sotto la punta palo (calcolato)
        '
        Dim YWD As Double       'quota punta palo
        Dim YWDR As Double      'quota punta palo R
        '
        Dim Xg As Double
        Dim Li As Double
        Dim YB As Double
        Dim Sz As Double
        Dim sT As Double
        Dim sT0 As Double
        Dim Surface As Double
        Dim JG As Double
        Dim JS As Double
        Dim Hwater As Double
        Dim XW1 As Double
        Dim tempSoil As Soil
        '
        Ns = MyST.SurfaceL.GetUpperBound(0)
        TOPz = Max(MyST.WallTopActive, MySTR.WallTopActive)
        For i = 0 To Ns
            TOPz = Max(MyST.SurfaceL(i).Y, TOPz)
        Next
        Ns = MyST.SurfaceR.GetUpperBound(0)
        For i = 0 To Ns
            TOPz = Max(MyST.SurfaceR(i).Y, TOPz)
        Next
        Ns = MySTR.SurfaceR.GetUpperBound(0)
        For i = 0 To Ns
            TOPz = Max(MySTR.SurfaceR(i).Y, TOPz)
        Next
        ' The grid spans horizontally from the first point of MyST's left surface to the last
        ' point of MySTR's right surface.
        GRF.Xmax = MySTR.SurfaceR(MySTR.SurfaceR.GetUpperBound(0)).X
        GRF.Xmin = MyST.SurfaceL(0).X
        '
        ' dimensionamento Nx1,Ny1,Nx2
        ' ---------------------------

        Nx1 = CInt(Int((DS.Staging(0).MyWall.X - GRF.Xmin) / DX))
        DX1 = (DS.Staging(0).MyWall.X - GRF.Xmin) / Nx1

        Ny1 = CInt(Int((DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X - DS.Staging(0).MyWall.W) / DX))
        DXW = (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X - DS.Staging(0).MyWall.W) / Ny1

        ' Nothing caps DX against this right strip. If the strip is narrower than DX, Nx2 is held
        ' at 1 so the strip still gets one interval.
        Nx2 = Max(1, CInt(Int((GRF.Xmax - DS.Staging(1).MyWall.X - DS.Staging(1).MyWall.W) / DX)))
        DX2 = (GRF.Xmax - DS.Staging(1).MyWall.X - DS.Staging(1).MyWall.W) / Nx2
        '
        Nx = Nx1 + 1 + Ny1 + Nx2 + 1  'n. punti griglia in direzione X
        '
        ' dimensionamento Ny
        ' ------------------

        YWD = DS.Staging(0).S(MyN).WallBottomActive
        YWDR = DS.Staging(1).S(MyN).WallBottomActive
        If Not DS.Staging(0).S(MyN).AnyWallIsActive Then YWD = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L
        If Not DS.Staging(1).S(MyN).AnyWallIsActive Then YWDR = DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L
        '
        nyW = CInt(Int((TOPz - YWD) / (DY + 1)))
        DY1 = (TOPz - YWD) / nyW
        Ny = CInt(Int(YWD - GRF.Ymin) / (DY + 1))
        DY2 = (YWD - GRF.Ymin) / Ny
        Ny = nyW + 1 + Ny  'n. punti griglia in direzione Z
        '
        nyWR = CInt(Int((TOPz - YWDR) / (DY + 1)))
        '
        ' dimensionamento matrice
        ' -----------------------
        '
        Try
            ' ReDim without Preserve clears any earlier nodes; an allocation error is shown in a
            ' message box.
            ReDim Pw(Nx, Ny)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' Preserve keeps earlier Ny_A entries, so a column in which the water-table search below
        ' finds no interval keeps the value it had before.
        ReDim Preserve Ny_A(Nx)
        '
        Pw(0, 0).X = GRF.Xmin
        Pw(0, 0).Y = TOPz
        '
        '-------------------------------------------------------------------------------
        'colonne a sinistra della parete 1

        For i = 0 To Nx1
            Xg = Pw(0, 0).X + (DS.Staging(0).MyWall.X - GRF.Xmin) * i / Nx1
            Li = TOPz - DS.Staging(0).MyWall.Top + DS.Staging(0).MyWall.L
            For j = 0 To nyW
                Pw(i, j).X = Xg
                Pw(i, j).Y = TOPz - Li * j / nyW
            Next
            Li = YWD - GRF.Ymin
            YB = YWD
            For j = nyW + 1 To Ny
                Pw(i, j).X = Xg
                Pw(i, j).Y = YB - Li * (j - nyW) / (Ny - nyW)
            Next
        Next
        ' Column Nx1 is set exactly to the wall X so that the exact comparisons with the wall X in
        ' the toe search and in the final index checks match.
        For j = 0 To Ny
            Pw(Nx1, j).X = DS.Staging(0).MyWall.X
        Next
        '
        'colonne tra le due pareti
        For i = Nx1 + 1 To Nx1 + 1 + Ny1
            Xg = DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W + (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X - DS.Staging(0).MyWall.W) * (i - Nx1 - 1) / Ny1
            Li = TOPz - DS.Staging(0).MyWall.Top + DS.Staging(0).MyWall.L
            For j = 0 To nyW
                Pw(i, j).X = Xg
                Pw(i, j).Y = TOPz - Li * j / nyW
            Next
            Li = YWD - GRF.Ymin
            YB = YWD
            For j = nyW + 1 To Ny
                Pw(i, j).X = Xg
                Pw(i, j).Y = YB - Li * (j - nyW) / (Ny - nyW)
            Next
        Next

        'colonna della parete 2
        Xg = DS.Staging(1).MyWall.X
        Li = TOPz - YWDR
        i = Ny1 + Nx1 + 1
        For j = 0 To nyWR
            Pw(i, j).X = Xg
            Pw(i, j).Y = TOPz - Li * j / nyWR
        Next
        Li = YWDR - GRF.Ymin
        YB = YWDR
        For j = nyWR + 1 To Ny
            Pw(i, j).X = Xg
            Pw(i, j).Y = YB - Li * (j - nyWR) / (Ny - nyWR)
        Next
        '
        'colonne a destra della parete 2
        For i = Nx1 + 1 + Ny1 + 1 To Nx
            Xg = DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W + (GRF.Xmax - DS.Staging(1).MyWall.X - DS.Staging(1).MyWall.W) * (i - Nx1 - 1 - Ny1 - 1) / (Nx - Nx1 - 1 - Ny1 - 1)
            Li = TOPz - DS.Staging(1).MyWall.Top + DS.Staging(1).MyWall.L
            For j = 0 To nyWR
                Pw(i, j).X = Xg
                Pw(i, j).Y = TOPz - Li * j / nyWR
            Next
            Li = YWDR - GRF.Ymin
            YB = YWDR
            For j = nyWR + 1 To Ny
                Pw(i, j).X = Xg
                Pw(i, j).Y = YB - Li * (j - nyWR) / (Ny - nyWR)
            Next
        Next
        '
        ' --------------------------------------------------------------------------------------
        WaterFlow_InsertBoundaryPointsAtLayers(MyB, Pw, DS.ProjectInfo)
        '
        WaterFlow_InsertBoundaryPointsAtMidLayer(MyB, Pw, DS.ProjectInfo)
        '
        Ny = Pw.GetUpperBound(1)
        '
        ' adatto i punti della griglia alla superficie del terreno
        ' --------------------------------------------------------
        '
        For i = 0 To Nx
            For j = 0 To Ny - 1
                Sz = Pw(i, j).Y
                sT = Pw(i, j + 1).Y
                'superficie del terreno
                '
                If Pw(i, j).X <= DS.Staging(0).MyWall.X Then
                    Surface = Y_Surface(MyN, Pw(i, j).X, MyST, DS.Staging(0).MyWall, P3, False)
                ElseIf Pw(i, j).X > DS.Staging(0).MyWall.X And Pw(i, j).X <= DS.Staging(1).MyWall.X Then
                    Surface = Y_Surface(MyN, Pw(i, j).X, MyST, DS.Staging(0).MyWall, P3, False)
                ElseIf Pw(i, j).X > DS.Staging(1).MyWall.X Then
                    Surface = Y_Surface(MyN, Pw(i, j).X, MySTR, DS.Staging(1).MyWall, P3, False)
                End If
                If Sz >= Surface And Surface >= sT Then
                    JG = Sz - Surface
                    JS = Surface - sT
                    If JG < JS Then 'punto nel primo intervallo
                        Pw(i, j).Y = Surface
                    Else            'punto nel secondo intervallo
                        Pw(i, j + 1).Y = Surface
                    End If
                    Exit For
                End If
            Next
        Next
        '
        For i = 0 To Ny
            Pw(Nx1, i).X = DS.Staging(0).MyWall.X
        Next

        'punti falda
        For i = 0 To Nx
            For j = 0 To Ny - 1
                Sz = Pw(i, j).Y
                sT = Pw(i, j + 1).Y
                'quota falda e superficie del terreno
                '
                If Pw(i, j).X <= DS.Staging(0).MyWall.X Then
                    sT0 = Y_water(MyN, MyST.Water, Pw(i, j).X, DS.Staging(0).MyWall.X)
                    Surface = Y_Surface(MyN, Pw(i, j).X, MyST, DS.Staging(0).MyWall, P3, False)
                ElseIf Pw(i, j).X > DS.Staging(0).MyWall.X And Pw(i, j).X <= DS.Staging(1).MyWall.X Then
                    sT0 = Y_water(MyN, MyST.Water, Pw(i, j).X, DS.Staging(0).MyWall.X)
                    Surface = Y_Surface(MyN, Pw(i, j).X, MyST, DS.Staging(0).MyWall, P3, False)
                ElseIf Pw(i, j).X > DS.Staging(1).MyWall.X Then
                    sT0 = Y_water(MyN, MySTR.Water, Pw(i, j).X, DS.Staging(1).MyWall.X)
                    Surface = Y_Surface(MyN, Pw(i, j).X, MySTR, DS.Staging(1).MyWall, P3, False)
                End If
                Hwater = sT0
                sT0 = Min(sT0, Surface)
                If Sz >= sT0 And sT0 >= sT Then
                    JG = Sz - sT0
                    JS = sT0 - sT
                    If j > 0 Then
                        If Sz = Surface And Hwater < Sz Then
                            Pw(i, j + 1).Y = Hwater
                            Pw(i, j + 1).DefinedHead = True
                            Pw(i, j + 1).H = Hwater
                            Ny_A(i) = j + 1
                        Else
                            If JG < JS Then 'punto falda nel primo intervallo
                                Pw(i, j).Y = sT0
                                Pw(i, j).DefinedHead = True
                                Pw(i, j).H = Hwater
                                Ny_A(i) = j
                            Else            'punto falda nel secondo intervallo
                                Pw(i, j + 1).Y = sT0
                                Pw(i, j + 1).DefinedHead = True
                                Pw(i, j + 1).H = Hwater
                                Ny_A(i) = j + 1
                            End If
                        End If
                    Else
                        If Sz = Surface And Hwater < Sz Then
                            Pw(i, j + 1).Y = Hwater
                            Pw(i, j + 1).DefinedHead = True
                            Pw(i, j + 1).H = Hwater
                            Ny_A(i) = j + 1
                        ElseIf Round(JS, 3) = 0 Then
                            Pw(i, j + 1).Y = Hwater
                            Pw(i, j + 1).DefinedHead = True
                            Pw(i, j + 1).H = Hwater
                            Ny_A(i) = j + 1
                        Else
                            Pw(i, j).Y = Surface
                            Pw(i, j).DefinedHead = True
                            Pw(i, j).H = Hwater
                            Ny_A(i) = j
                        End If
                    End If
                    Exit For
                End If
            Next
        Next
        '
        ' indici punta palo
        ' -----------------
        '
        For j = 0 To Ny
            If Round(Pw(Nx1, j).Y, 3) = Round(YWD, 3) Then
                nyW = j
                Exit For
            End If
        Next
        nxW1R = Nx1 + 1 + Ny1
        For j = 0 To Ny
            If Round(Pw(nxW1R, j).Y, 3) = Round(YWDR, 3) Then
                nyWR = j
                Exit For
            End If
        Next

        ' Soil properties are assigned only to nodes at or below the ground surface; kx takes the
        ' soil's Kx, ky its Kz and nPoisson its v. Nodes above the surface are not assigned here.
        If Not UseCustomLineMode Then
            '
            For i = 0 To Nx
                '
                For j = 0 To Ny
                    If Pw(i, j).X <= DS.Staging(1).MyWall.X Then
                        Surface = Y_Surface(MyN, Pw(i, j).X, MyST, DS.Staging(0).MyWall, P3, False)
                    Else
                        Surface = Y_Surface(MyN, Pw(i, j).X, MySTR, DS.Staging(1).MyWall, P3, False)
                    End If
                    If Pw(i, j).Y <= Surface Then
                        If Pw(i, j).X <= DS.Staging(0).MyWall.X Then
                            tempSoil = SoilAt_XYZ(MyN, Pw(i, j).X, Pw(i, j).Y, MyST, MyB, DS.Staging(0).MyWall, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        ElseIf Pw(i, j).X > DS.Staging(0).MyWall.X And Pw(i, j).X <= DS.Staging(1).MyWall.X Then
                            tempSoil = SoilAt_XYZ(MyN, Pw(i, j).X, Pw(i, j).Y, MyST, MyB, DS.Staging(0).MyWall, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        ElseIf Pw(i, j).X > DS.Staging(1).MyWall.X Then
                            tempSoil = SoilAt_XYZ(MyN, Pw(i, j).X, Pw(i, j).Y, MySTR, MyB, DS.Staging(1).MyWall, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        End If
                        Pw(i, j).SoilType = tempSoil.SoilType
                        Pw(i, j).kx = tempSoil.Kx
                        Pw(i, j).ky = tempSoil.Kz
                        Pw(i, j).nPoisson = tempSoil.v
                    End If
                Next
            Next
        Else
            ' In custom line mode, for each column the first layer-line set regenerates Bor, a
            ' Boring filled from MyB, as the equivalent boring at that column's X, and the soil
            ' lookups use Bor instead of MyB.
            Dim Bor As Boring = New Boring(False, False)
            MyB.CopyTo(Bor, False, False)
            For i = 0 To Nx
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, Pw(i, 0).X, DS, Bor, MySoils, P3)
                '
                For j = 0 To Ny
                    If Pw(i, j).X <= DS.Staging(1).MyWall.X Then
                        Surface = Y_Surface(MyN, Pw(i, j).X, MyST, DS.Staging(0).MyWall, P3, False)
                    Else
                        Surface = Y_Surface(MyN, Pw(i, j).X, MySTR, DS.Staging(1).MyWall, P3, False)
                    End If
                    If Pw(i, j).Y <= Surface Then
                        If Pw(i, j).X <= DS.Staging(0).MyWall.X Then
                            tempSoil = SoilAt_XYZ(MyN, Pw(i, j).X, Pw(i, j).Y, MyST, Bor, DS.Staging(0).MyWall, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        ElseIf Pw(i, j).X > DS.Staging(0).MyWall.X And Pw(i, j).X <= DS.Staging(1).MyWall.X Then
                            tempSoil = SoilAt_XYZ(MyN, Pw(i, j).X, Pw(i, j).Y, MyST, Bor, DS.Staging(0).MyWall, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        ElseIf Pw(i, j).X > DS.Staging(1).MyWall.X Then
                            tempSoil = SoilAt_XYZ(MyN, Pw(i, j).X, Pw(i, j).Y, MySTR, Bor, DS.Staging(1).MyWall, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        End If
                        Pw(i, j).SoilType = tempSoil.SoilType
                        Pw(i, j).kx = tempSoil.Kx
                        Pw(i, j).ky = tempSoil.Kz
                        Pw(i, j).nPoisson = tempSoil.v
                    End If
                Next
            Next
        End If

        ' Nodes from the water-table row Ny_A(i) downward are active and below the water table;
        ' nodes above it are inactive.
        For i = 0 To Nx
            'dimensiona attivazione falda
            For j = 0 To Ny
                If j >= Ny_A(i) Then
                    Pw(i, j).IsActive = True
                    Pw(i, j).IsAboveGWT = False
                Else
                    Pw(i, j).IsActive = False
                    Pw(i, j).IsAboveGWT = True
                End If
            Next
        Next

        ' nxW1 is the first wall's column and nxW2 the column at its back face X+W. nxW1R is the
        ' second wall's column and nxW2R the next one, at its X+W. Ny1 is reused here to carry
        ' nxW2.
        nxW1R = Nx1 + 1 + Ny1
        nxW2R = nxW1R + 1
        Ny1 = Nx1 + 1
        nxW1 = Nx1
        nxW2 = Ny1
        ' If the expected column no longer holds the exact wall X, the first column whose row-0 X
        ' equals it is used instead; with no match the expected index stays.
        If Pw(Nx1, 0).X <> DS.Staging(0).MyWall.X Then
            For i = 0 To Pw.GetUpperBound(0)
                If Pw(i, 0).X = DS.Staging(0).MyWall.X Then
                    nxW1 = i
                    Ny1 = nxW1 + 1
                    Exit For
                End If
            Next
        End If
        If Pw(nxW1R, 0).X <> DS.Staging(1).MyWall.X Then
            For i = 0 To Pw.GetUpperBound(0)
                If Pw(i, 0).X = DS.Staging(1).MyWall.X Then
                    nxW1R = i
                    nxW2R = i + 1
                    Exit For
                End If
            Next
        End If

        XW1 = Pw(nxW1R, 0).X
        XW1 = XW1
    End Sub

    ''' <summary>
    ''' Sets boundary conditions on the grid from Set_GroundWaterGrid_2WALLS using its wall column
    ''' and toe row indices; GWT.Z, GWT.Zexc and GWTR.Zexc seed each node's starting heads H and Ho.
    ''' </summary>
    Public Sub Set_DefaultFlowBoundaries_2WALLS(ByVal MyN As Integer, ByRef MyST As Stage, ByRef MySTR As Stage, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef GWTR As GroundWaterStageData, ByVal nxW1 As Integer, ByVal nxW2 As Integer, ByVal nyW As Integer, ByVal nxW1R As Integer, ByVal nxW2R As Integer, ByVal nyWR As Integer, ByRef DS As DesignSection)
        Dim i As Integer
        Dim j As Integer
        Dim Nx As Integer    'n. punti griglia
        Dim Ny As Integer    'n. punti griglia
        Dim GWTz As Double      'Quota attuale GWT
        Dim GWTZexc As Double     'quota escavo
        Dim GWTZexcR As Double     'quota escavoR
        Dim xW1 As Double
        '
        Nx = Pw.GetUpperBound(0)
        Ny = Pw.GetUpperBound(1)
        '
        GWTz = GWT.Z ' assegna quota falda
        GWTZexc = GWT.Zexc ' assegna quota minima escavo
        GWTZexcR = GWTR.Zexc ' assegna quota minima escavo
        '
        ' definisco punti seepage e linee impermeabili
        ' ********************************************
        xW1 = DS.Staging(0).MyWall.X
        '
        'parete sinistra---------------------------------------------
        If MyST.AnyWallIsActive Then
            '
            ' linee verticali della parete
            For j = 1 To nyW - 1
                ' Wall face nodes from row 1 to the row above the toe are impermeable with free
                ' head: the outer face nxW1 starts at GWT.Z with code 4, and the face nxW2 at the
                ' back face X+W starts at GWT.Zexc with code 2.
                Pw(nxW1, j).ClosedFlow = True
                Pw(nxW1, j).DefinedHead = False
                Pw(nxW1, j).H = GWTz
                Pw(nxW1, j).Ho = GWTz
                Set_StandardGWTboundary(Pw, nxW1, j, 4)
                '
                Pw(nxW2, j).ClosedFlow = True
                Pw(nxW2, j).DefinedHead = False
                Pw(nxW2, j).H = GWTZexc
                Pw(nxW2, j).Ho = GWTZexc
                Set_StandardGWTboundary(Pw, nxW2, j, 2)
            Next
            ' After the loop, j equals nyW whenever nyW is at least 1, so the code-7 and code-8
            ' calls and the nxW2 assignments address the toe row, as the explicit nyW does on
            ' nxW1.
            Pw(nxW1, nyW).ClosedFlow = True
            Pw(nxW1, nyW).DefinedHead = False
            Pw(nxW1, nyW).H = GWTz
            Pw(nxW1, nyW).Ho = GWTz
            Set_StandardGWTboundary(Pw, nxW1, j, 7)
            Pw(nxW2, j).ClosedFlow = True
            Pw(nxW2, j).DefinedHead = False
            Pw(nxW2, j).H = GWTZexc
            Pw(nxW2, j).Ho = GWTZexc
            Set_StandardGWTboundary(Pw, nxW2, j, 8)
        End If
        'parete destra---------------------------------------------
        If MySTR.AnyWallIsActive Then
            '
            ' linee verticali della parete
            For j = 1 To nyWR - 1
                ' The second wall mirrors the first: its face nxW1R, facing the gap between the
                ' walls, starts at GWT.Zexc, and the face nxW2R at its X+W starts at GWTR.Zexc.
                Pw(nxW1R, j).ClosedFlow = True
                Pw(nxW1R, j).DefinedHead = False
                Pw(nxW1R, j).H = GWTZexc
                Pw(nxW1R, j).Ho = GWTZexc
                Set_StandardGWTboundary(Pw, nxW1R, j, 4)
                '
                Pw(nxW2R, j).ClosedFlow = True
                Pw(nxW2R, j).DefinedHead = False
                Pw(nxW2R, j).H = GWTZexcR
                Pw(nxW2R, j).Ho = GWTZexcR
                Set_StandardGWTboundary(Pw, nxW2R, j, 2)
            Next
            ' As on the first wall, j equals nyWR here whenever nyWR is at least 1.
            Pw(nxW1R, nyWR).ClosedFlow = True
            Pw(nxW1R, nyWR).DefinedHead = False
            Pw(nxW1R, nyWR).H = GWTZexc
            Pw(nxW1R, nyWR).Ho = GWTZexc
            Set_StandardGWTboundary(Pw, nxW1R, j, 7)
            Pw(nxW2R, j).ClosedFlow = True
            Pw(nxW2R, j).DefinedHead = False
            Pw(nxW2R, j).H = GWTZexcR
            Pw(nxW2R, j).Ho = GWTZexcR
            Set_StandardGWTboundary(Pw, nxW2R, j, 8)
        End If

        'linea verticale sinistra
        For j = 0 To Ny
            ' Every node on the left edge, both corners included, has open flow and a fixed head
            ' of GWT.Z.
            Pw(0, j).DefinedHead = True
            Pw(0, j).ClosedFlow = False
            Pw(0, j).Ho = GWTz
            Pw(0, j).H = GWTz
        Next
        'linea verticale destra
        For j = 1 To Ny - 1
            ' The right edge from row 1 to Ny−1 has open flow and a fixed head of GWTR.Zexc with
            ' code 4; the bottom-right corner gets the same head with code 6.
            Pw(Nx, j).ClosedFlow = False
            Pw(Nx, j).DefinedHead = True
            Pw(Nx, j).Ho = GWTZexcR
            Pw(Nx, j).H = GWTZexcR
            Set_StandardGWTboundary(Pw, Nx, j, 4)
        Next
        'angolo inferiore destro
        Pw(Nx, Ny).ClosedFlow = False
        Pw(Nx, Ny).DefinedHead = True
        Pw(Nx, Ny).Ho = GWTZexcR
        Pw(Nx, Ny).H = GWTZexcR
        Set_StandardGWTboundary(Pw, Nx, Ny, 6)
        '
        'linea impermeabile inferiore
        For i = 1 To Nx - 1
            ' Interior bottom nodes are impermeable. Their starting head is GWT.Zexc strictly
            ' between the two wall X values, GWT.Z at or left of the first wall's X, and GWTR.Zexc
            ' at or right of the second wall's X.
            Pw(i, Ny).ClosedFlow = True
            Pw(i, Ny).DefinedHead = False
            If Pw(i, Ny).X > DS.Staging(0).MyWall.X And Pw(i, Ny).X < DS.Staging(1).MyWall.X Then
                Pw(i, Ny).Ho = GWTZexc
                Pw(i, Ny).H = GWTZexc
            ElseIf Pw(i, Ny).X <= DS.Staging(0).MyWall.X Then
                Pw(i, Ny).Ho = GWTz
                Pw(i, Ny).H = GWTz
            ElseIf Pw(i, Ny).X >= DS.Staging(1).MyWall.X Then
                Pw(i, Ny).Ho = GWTZexcR
                Pw(i, Ny).H = GWTZexcR
            End If
            Set_StandardGWTboundary(Pw, i, Ny, 1)
        Next
    End Sub

End Module
End Namespace
