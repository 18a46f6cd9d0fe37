' Supplies code-dependent values for RCsolver: tabulated temperature-versus-depth profiles for
' slabs at 30, 60, 90 and 120 minutes, an AS3600 stress-block factor, an NTC2018 shear capacity
' for columns or slabs, and NTC2018 concrete strain limits. The four profile functions share one
' pattern: depths are written as numbers from 0 to 100 and multiplied by a factor chosen from
' MyI's unit system, while temperatures pass through unchanged. The shear routine chains many
' Return_ helpers, each of which also writes its step to MyXML. It then picks a steel, concrete or
' fiber-based capacity and caps it at the limit from Return_VRDmax. NTC2018_Set_EcuEc3 calls the
' three strain functions, which return fixed values up to a strength of 50 and a
' strength-dependent curve above it.
Imports DEEPEX2014.RENVEVO_MATH
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_YieldPoints
Imports DEEPEX2014.MOD_StressStrain

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver


        ''' <summary>
        ''' Builds a new list on every call, so callers may change it freely. Points are added in
        ''' order of increasing X, from the exposed face (X = 0) to a depth of 100 units before
        ''' scaling, and Y falls steadily with depth. Code that interpolates in this list can rely
        ''' on X being sorted ascending. Y is never scaled, so it stays in the same units whatever
        ''' the project's unit system.
        ''' </summary>
        Function EC2_TemperatureProfileSlab_R120(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            'R120 of 120 minutes according to EC2 4.2.3
            Dim R As New List(Of Dpoint)
            ' Scale factor for the tabulated depths. It starts at 0.01 and is either replaced by
            ' the imperial factor or multiplied by ConvDX.
            Dim cnv = 0.01
            ' UnitSystem 1 takes the fixed imperial factor, and every other value takes the ConvDX
            ' branch. For example, the last point (100) becomes 100 / 25.4 ≈ 3.937 in imperial
            ' units.
            If MyI.UnitSystem = 1 Then
                'Imperial
                cnv = 1 / 25.4 ' mm to inches
            Else
                ' In the non-imperial branch the deepest point becomes 100 * 0.01 * ConvDX, which
                ' equals ConvDX. The whole profile therefore spans exactly one ConvDX.
                cnv = cnv * MyI.ConvDX
            End If
            ' The surface point is added without the factor because zero depth is zero in any
            ' unit.
            R.Add(New Dpoint With {.X = 0.0, .Y = 1009.159})
            R.Add(New Dpoint With {.X = 2.025 * cnv, .Y = 982.14})
            R.Add(New Dpoint With {.X = 3.276 * cnv, .Y = 958.451})
            R.Add(New Dpoint With {.X = 4.527 * cnv, .Y = 936.584})
            R.Add(New Dpoint With {.X = 5.778 * cnv, .Y = 913.715})
            R.Add(New Dpoint With {.X = 7.03 * cnv, .Y = 892.015})
            R.Add(New Dpoint With {.X = 8.281 * cnv, .Y = 869.814})
            R.Add(New Dpoint With {.X = 9.532 * cnv, .Y = 847.78})
            R.Add(New Dpoint With {.X = 10.887 * cnv, .Y = 825.555})
            R.Add(New Dpoint With {.X = 12.347 * cnv, .Y = 804.094})
            R.Add(New Dpoint With {.X = 13.807 * cnv, .Y = 782.06})
            R.Add(New Dpoint With {.X = 15.266 * cnv, .Y = 760.312})
            R.Add(New Dpoint With {.X = 16.726 * cnv, .Y = 737.991})
            R.Add(New Dpoint With {.X = 18.186 * cnv, .Y = 714.655})
            R.Add(New Dpoint With {.X = 19.383 * cnv, .Y = 697.624})
            R.Add(New Dpoint With {.X = 20.704 * cnv, .Y = 682.95})
            R.Add(New Dpoint With {.X = 22.356 * cnv, .Y = 661.492})
            R.Add(New Dpoint With {.X = 24.233 * cnv, .Y = 639.458})
            R.Add(New Dpoint With {.X = 26.11 * cnv, .Y = 616.645})
            R.Add(New Dpoint With {.X = 27.882 * cnv, .Y = 596.058})
            R.Add(New Dpoint With {.X = 29.535 * cnv, .Y = 575.137})
            R.Add(New Dpoint With {.X = 31.397 * cnv, .Y = 555.996})
            R.Add(New Dpoint With {.X = 33.304 * cnv, .Y = 537.067})
            R.Add(New Dpoint With {.X = 35.26 * cnv, .Y = 518.175})
            R.Add(New Dpoint With {.X = 37.459 * cnv, .Y = 495.038})
            R.Add(New Dpoint With {.X = 39.873 * cnv, .Y = 472.139})
            R.Add(New Dpoint With {.X = 42.166 * cnv, .Y = 452.837})
            R.Add(New Dpoint With {.X = 44.46 * cnv, .Y = 434.262})
            R.Add(New Dpoint With {.X = 46.754 * cnv, .Y = 416.053})
            R.Add(New Dpoint With {.X = 49.048 * cnv, .Y = 397.804})
            R.Add(New Dpoint With {.X = 51.138 * cnv, .Y = 381.916})
            R.Add(New Dpoint With {.X = 52.924 * cnv, .Y = 367.81})
            R.Add(New Dpoint With {.X = 54.904 * cnv, .Y = 355.018})
            R.Add(New Dpoint With {.X = 56.871 * cnv, .Y = 343.878})
            R.Add(New Dpoint With {.X = 58.64 * cnv, .Y = 332.196})
            R.Add(New Dpoint With {.X = 60.934 * cnv, .Y = 317.81})
            R.Add(New Dpoint With {.X = 63.348 * cnv, .Y = 303.97})
            R.Add(New Dpoint With {.X = 65.521 * cnv, .Y = 291.132})
            R.Add(New Dpoint With {.X = 67.815 * cnv, .Y = 278.385})
            R.Add(New Dpoint With {.X = 70.229 * cnv, .Y = 265.638})
            R.Add(New Dpoint With {.X = 72.403 * cnv, .Y = 255.441})
            R.Add(New Dpoint With {.X = 74.817 * cnv, .Y = 245.425})
            R.Add(New Dpoint With {.X = 76.99 * cnv, .Y = 234.863})
            R.Add(New Dpoint With {.X = 79.284 * cnv, .Y = 224.029})
            R.Add(New Dpoint With {.X = 81.578 * cnv, .Y = 214.559})
            R.Add(New Dpoint With {.X = 83.992 * cnv, .Y = 205.181})
            R.Add(New Dpoint With {.X = 86.166 * cnv, .Y = 195.969})
            R.Add(New Dpoint With {.X = 88.459 * cnv, .Y = 187.472})
            R.Add(New Dpoint With {.X = 90.753 * cnv, .Y = 178.595})
            R.Add(New Dpoint With {.X = 93.047 * cnv, .Y = 171.038})
            R.Add(New Dpoint With {.X = 95.341 * cnv, .Y = 163.845})
            R.Add(New Dpoint With {.X = 97.635 * cnv, .Y = 156.743})
            ' The final depth closes the table. A lookup beyond this depth has no data in this
            ' list.
            R.Add(New Dpoint With {.X = 100.0 * cnv, .Y = 149.644})
            Return R
        End Function
        ''' <summary>
        ''' Same construction as the 120-minute profile, with its own temperature table. The surface
        ''' value here is lower, and so is the value at the deepest point, which is about 108
        ''' instead of about 150.
        ''' </summary>
        Function EC2_TemperatureProfileSlab_R90(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            'R90 of 90 minutes according to EC2 4.2.3
            Dim R As New List(Of Dpoint)
            Dim cnv = 0.01
            If MyI.UnitSystem = 1 Then
                'Imperial
                cnv = 1 / 25.4 ' mm to inches
            Else
                ' Same non-imperial scaling as the other profiles, so all four tables share
                ' identical depth units for a given project.
                cnv = cnv * MyI.ConvDX
            End If
            R.Add(New Dpoint With {.X = 0.0, .Y = 957.317})
            R.Add(New Dpoint With {.X = 1.921 * cnv, .Y = 930.975})
            R.Add(New Dpoint With {.X = 3.188 * cnv, .Y = 907.539})
            R.Add(New Dpoint With {.X = 4.319 * cnv, .Y = 884.003})
            R.Add(New Dpoint With {.X = 5.466 * cnv, .Y = 862.269})
            R.Add(New Dpoint With {.X = 6.733 * cnv, .Y = 839.434})
            R.Add(New Dpoint With {.X = 7.984 * cnv, .Y = 814.929})
            R.Add(New Dpoint With {.X = 8.918 * cnv, .Y = 796.177})
            R.Add(New Dpoint With {.X = 10.382 * cnv, .Y = 771.615})
            R.Add(New Dpoint With {.X = 11.617 * cnv, .Y = 750.463})
            R.Add(New Dpoint With {.X = 12.973 * cnv, .Y = 728.405})
            R.Add(New Dpoint With {.X = 14.432 * cnv, .Y = 705.513})
            R.Add(New Dpoint With {.X = 15.788 * cnv, .Y = 684.728})
            R.Add(New Dpoint With {.X = 17.039 * cnv, .Y = 664.163})
            R.Add(New Dpoint With {.X = 18.394 * cnv, .Y = 642.272})
            R.Add(New Dpoint With {.X = 19.854 * cnv, .Y = 619.623})
            R.Add(New Dpoint With {.X = 21.388 * cnv, .Y = 600.843})
            R.Add(New Dpoint With {.X = 23.191 * cnv, .Y = 579.365})
            R.Add(New Dpoint With {.X = 25.067 * cnv, .Y = 556.33})
            R.Add(New Dpoint With {.X = 26.944 * cnv, .Y = 534.63})
            R.Add(New Dpoint With {.X = 28.941 * cnv, .Y = 509.992})
            R.Add(New Dpoint With {.X = 30.682 * cnv, .Y = 490.495})
            R.Add(New Dpoint With {.X = 33.288 * cnv, .Y = 464.826})
            R.Add(New Dpoint With {.X = 35.598 * cnv, .Y = 441.018})
            R.Add(New Dpoint With {.X = 37.579 * cnv, .Y = 421.344})
            R.Add(New Dpoint With {.X = 39.664 * cnv, .Y = 400.702})
            R.Add(New Dpoint With {.X = 41.374 * cnv, .Y = 387.217})
            R.Add(New Dpoint With {.X = 43.626 * cnv, .Y = 369.526})
            R.Add(New Dpoint With {.X = 45.92 * cnv, .Y = 352.591})
            R.Add(New Dpoint With {.X = 48.214 * cnv, .Y = 335.565})
            R.Add(New Dpoint With {.X = 50.508 * cnv, .Y = 318.72})
            R.Add(New Dpoint With {.X = 52.801 * cnv, .Y = 303.697})
            R.Add(New Dpoint With {.X = 54.991 * cnv, .Y = 290.381})
            R.Add(New Dpoint With {.X = 57.18 * cnv, .Y = 278.086})
            R.Add(New Dpoint With {.X = 59.474 * cnv, .Y = 262.299})
            R.Add(New Dpoint With {.X = 61.768 * cnv, .Y = 249.34})
            R.Add(New Dpoint With {.X = 64.062 * cnv, .Y = 236.047})
            R.Add(New Dpoint With {.X = 66.356 * cnv, .Y = 222.754})
            R.Add(New Dpoint With {.X = 68.649 * cnv, .Y = 209.825})
            R.Add(New Dpoint With {.X = 70.943 * cnv, .Y = 199.367})
            R.Add(New Dpoint With {.X = 73.237 * cnv, .Y = 189.976})
            R.Add(New Dpoint With {.X = 75.531 * cnv, .Y = 180.871})
            R.Add(New Dpoint With {.X = 77.825 * cnv, .Y = 171.948})
            R.Add(New Dpoint With {.X = 80.118 * cnv, .Y = 163.025})
            R.Add(New Dpoint With {.X = 82.412 * cnv, .Y = 155.195})
            R.Add(New Dpoint With {.X = 84.706 * cnv, .Y = 147.183})
            R.Add(New Dpoint With {.X = 87.0 * cnv, .Y = 140.172})
            R.Add(New Dpoint With {.X = 89.294 * cnv, .Y = 132.797})
            R.Add(New Dpoint With {.X = 91.587 * cnv, .Y = 127.061})
            R.Add(New Dpoint With {.X = 93.881 * cnv, .Y = 122.053})
            R.Add(New Dpoint With {.X = 96.175 * cnv, .Y = 116.499})
            R.Add(New Dpoint With {.X = 98.469 * cnv, .Y = 110.307})
            R.Add(New Dpoint With {.X = 100.0 * cnv, .Y = 107.636})
            Return R
        End Function
        ''' <summary>
        ''' Same construction as the other profiles, using the 60-minute temperature table. Its
        ''' deepest value is about 68.
        ''' </summary>
        Function EC2_TemperatureProfileSlab_R60(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            'R60 of 60 minutes according to EC2 4.2.3
            Dim R As New List(Of Dpoint)
            Dim cnv = 0.01
            If MyI.UnitSystem = 1 Then
                'Imperial
                cnv = 1 / 25.4 ' mm to inches
            Else
                cnv = cnv * MyI.ConvDX
            End If
            ' The surface point is multiplied by cnv here, while the other profiles write 0.0
            ' directly. Both give zero, so the result is the same.
            R.Add(New Dpoint With {.X = 0.0 * cnv, .Y = 884.16})
            R.Add(New Dpoint With {.X = 1.712 * cnv, .Y = 858.263})
            R.Add(New Dpoint With {.X = 2.875 * cnv, .Y = 834.627})
            R.Add(New Dpoint With {.X = 4.158 * cnv, .Y = 804.987})
            R.Add(New Dpoint With {.X = 5.466 * cnv, .Y = 777.138})
            R.Add(New Dpoint With {.X = 6.508 * cnv, .Y = 754.703})
            R.Add(New Dpoint With {.X = 7.551 * cnv, .Y = 732.469})
            R.Add(New Dpoint With {.X = 8.594 * cnv, .Y = 710.034})
            R.Add(New Dpoint With {.X = 9.396 * cnv, .Y = 691.477})
            R.Add(New Dpoint With {.X = 10.679 * cnv, .Y = 669.171})
            R.Add(New Dpoint With {.X = 12.139 * cnv, .Y = 645.849})
            R.Add(New Dpoint With {.X = 13.494 * cnv, .Y = 623.767})
            R.Add(New Dpoint With {.X = 14.849 * cnv, .Y = 601.495})
            R.Add(New Dpoint With {.X = 16.309 * cnv, .Y = 577.601})
            R.Add(New Dpoint With {.X = 17.665 * cnv, .Y = 555.161})
            R.Add(New Dpoint With {.X = 19.02 * cnv, .Y = 533.39})
            R.Add(New Dpoint With {.X = 20.406 * cnv, .Y = 512.345})
            R.Add(New Dpoint With {.X = 21.742 * cnv, .Y = 494.043})
            R.Add(New Dpoint With {.X = 22.982 * cnv, .Y = 480.546})
            R.Add(New Dpoint With {.X = 24.859 * cnv, .Y = 457.622})
            R.Add(New Dpoint With {.X = 26.735 * cnv, .Y = 434.252})
            R.Add(New Dpoint With {.X = 28.508 * cnv, .Y = 412.379})
            R.Add(New Dpoint With {.X = 29.667 * cnv, .Y = 397.752})
            R.Add(New Dpoint With {.X = 31.115 * cnv, .Y = 383.73})
            R.Add(New Dpoint With {.X = 33.408 * cnv, .Y = 361.878})
            R.Add(New Dpoint With {.X = 35.702 * cnv, .Y = 341.392})
            R.Add(New Dpoint With {.X = 37.996 * cnv, .Y = 320.086})
            R.Add(New Dpoint With {.X = 40.17 * cnv, .Y = 299.6})
            R.Add(New Dpoint With {.X = 42.274 * cnv, .Y = 285.897})
            R.Add(New Dpoint With {.X = 44.491 * cnv, .Y = 270.713})
            R.Add(New Dpoint With {.X = 46.963 * cnv, .Y = 252.891})
            R.Add(New Dpoint With {.X = 49.256 * cnv, .Y = 237.231})
            R.Add(New Dpoint With {.X = 51.217 * cnv, .Y = 222.981})
            R.Add(New Dpoint With {.X = 53.427 * cnv, .Y = 212.556})
            R.Add(New Dpoint With {.X = 55.721 * cnv, .Y = 201.221})
            R.Add(New Dpoint With {.X = 58.015 * cnv, .Y = 188.943})
            R.Add(New Dpoint With {.X = 60.291 * cnv, .Y = 177.146})
            R.Add(New Dpoint With {.X = 62.602 * cnv, .Y = 165.848})
            R.Add(New Dpoint With {.X = 64.896 * cnv, .Y = 154.467})
            R.Add(New Dpoint With {.X = 67.19 * cnv, .Y = 143.541})
            R.Add(New Dpoint With {.X = 69.484 * cnv, .Y = 133.161})
            R.Add(New Dpoint With {.X = 71.777 * cnv, .Y = 125.968})
            R.Add(New Dpoint With {.X = 74.071 * cnv, .Y = 119.777})
            R.Add(New Dpoint With {.X = 76.365 * cnv, .Y = 113.676})
            R.Add(New Dpoint With {.X = 78.659 * cnv, .Y = 108.366})
            R.Add(New Dpoint With {.X = 80.953 * cnv, .Y = 101.84})
            R.Add(New Dpoint With {.X = 83.366 * cnv, .Y = 96.103})
            R.Add(New Dpoint With {.X = 85.54 * cnv, .Y = 91.005})
            R.Add(New Dpoint With {.X = 87.834 * cnv, .Y = 85.815})
            R.Add(New Dpoint With {.X = 90.128 * cnv, .Y = 80.625})
            R.Add(New Dpoint With {.X = 92.421 * cnv, .Y = 77.347})
            R.Add(New Dpoint With {.X = 94.715 * cnv, .Y = 74.343})
            R.Add(New Dpoint With {.X = 97.37 * cnv, .Y = 71.247})
            R.Add(New Dpoint With {.X = 100.0 * cnv, .Y = 68.042})
            Return R
        End Function
        ''' <summary>
        ''' Same construction as the other profiles, using the 30-minute table, which has the lowest
        ''' temperatures of the four.
        ''' </summary>
        Function EC2_TemperatureProfileSlab_R30(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            'R30 of 30 minutes according to EC2 4.2.3
            Dim R As New List(Of Dpoint)
            Dim cnv = 0.01
            If MyI.UnitSystem = 1 Then
                'Imperial
                cnv = 1 / 25.4 ' mm to inches
            Else
                cnv = cnv * MyI.ConvDX
            End If
            R.Add(New Dpoint With {.X = 0.0, .Y = 736.441})
            R.Add(New Dpoint With {.X = 1.307 * cnv, .Y = 713.539})
            R.Add(New Dpoint With {.X = 2.338 * cnv, .Y = 688.401})
            R.Add(New Dpoint With {.X = 3.38 * cnv, .Y = 661.158})
            R.Add(New Dpoint With {.X = 4.423 * cnv, .Y = 635.92})
            R.Add(New Dpoint With {.X = 5.361 * cnv, .Y = 613.084})
            R.Add(New Dpoint With {.X = 6.196 * cnv, .Y = 592.803})
            R.Add(New Dpoint With {.X = 7.134 * cnv, .Y = 569.016})
            R.Add(New Dpoint With {.X = 8.177 * cnv, .Y = 543.377})
            R.Add(New Dpoint With {.X = 9.182 * cnv, .Y = 521.142})
            R.Add(New Dpoint With {.X = 10.158 * cnv, .Y = 497.294})
            R.Add(New Dpoint With {.X = 11.513 * cnv, .Y = 475.443})
            R.Add(New Dpoint With {.X = 12.973 * cnv, .Y = 452.407})
            R.Add(New Dpoint With {.X = 14.432 * cnv, .Y = 429.086})
            R.Add(New Dpoint With {.X = 15.892 * cnv, .Y = 405.478})
            R.Add(New Dpoint With {.X = 17.247 * cnv, .Y = 385.065})
            R.Add(New Dpoint With {.X = 18.603 * cnv, .Y = 361.982})
            R.Add(New Dpoint With {.X = 20.271 * cnv, .Y = 338.549})
            R.Add(New Dpoint With {.X = 22.148 * cnv, .Y = 316.737})
            R.Add(New Dpoint With {.X = 24.025 * cnv, .Y = 296.428})
            R.Add(New Dpoint With {.X = 25.901 * cnv, .Y = 275.296})
            R.Add(New Dpoint With {.X = 28.091 * cnv, .Y = 251.425})
            R.Add(New Dpoint With {.X = 30.28 * cnv, .Y = 228.246})
            R.Add(New Dpoint With {.X = 32.808 * cnv, .Y = 209.465})
            R.Add(New Dpoint With {.X = 35.702 * cnv, .Y = 188.655})
            R.Add(New Dpoint With {.X = 37.996 * cnv, .Y = 172.312})
            R.Add(New Dpoint With {.X = 40.29 * cnv, .Y = 157.198})
            R.Add(New Dpoint With {.X = 42.584 * cnv, .Y = 144.724})
            R.Add(New Dpoint With {.X = 44.877 * cnv, .Y = 133.798})
            R.Add(New Dpoint With {.X = 47.171 * cnv, .Y = 122.599})
            R.Add(New Dpoint With {.X = 49.517 * cnv, .Y = 111.476})
            R.Add(New Dpoint With {.X = 51.759 * cnv, .Y = 104.451})
            R.Add(New Dpoint With {.X = 54.053 * cnv, .Y = 96.468})
            R.Add(New Dpoint With {.X = 56.346 * cnv, .Y = 89.184})
            R.Add(New Dpoint With {.X = 58.64 * cnv, .Y = 81.809})
            R.Add(New Dpoint With {.X = 60.864 * cnv, .Y = 76.157})
            R.Add(New Dpoint With {.X = 63.228 * cnv, .Y = 71.156})
            R.Add(New Dpoint With {.X = 65.521 * cnv, .Y = 66.604})
            R.Add(New Dpoint With {.X = 67.815 * cnv, .Y = 62.051})
            R.Add(New Dpoint With {.X = 70.109 * cnv, .Y = 57.551})
            R.Add(New Dpoint With {.X = 72.403 * cnv, .Y = 55.131})
            R.Add(New Dpoint With {.X = 74.697 * cnv, .Y = 51.671})
            R.Add(New Dpoint With {.X = 76.99 * cnv, .Y = 48.758})
            R.Add(New Dpoint With {.X = 79.284 * cnv, .Y = 45.48})
            R.Add(New Dpoint With {.X = 81.578 * cnv, .Y = 42.931})
            R.Add(New Dpoint With {.X = 83.872 * cnv, .Y = 40.654})
            R.Add(New Dpoint With {.X = 86.166 * cnv, .Y = 38.651})
            R.Add(New Dpoint With {.X = 88.459 * cnv, .Y = 36.83})
            R.Add(New Dpoint With {.X = 90.701 * cnv, .Y = 34.509})
            R.Add(New Dpoint With {.X = 93.047 * cnv, .Y = 33.917})
            R.Add(New Dpoint With {.X = 95.341 * cnv, .Y = 32.187})
            ' This point repeats the previous temperature (32.187). An interpolation between these
            ' two depths therefore returns a constant value.
            R.Add(New Dpoint With {.X = 97.635 * cnv, .Y = 32.187})
            R.Add(New Dpoint With {.X = 100.0 * cnv, .Y = 31.185})
            Return R
        End Function

        ''' <summary>
        ''' Returns the factor 1 − 0.003·Fc held between 0.72 and 0.85. Shared, so it can be called
        ''' without an RCsolver instance.
        ''' </summary>
        Public Shared Function AS3600_2018_ReturnAlpha1(ByRef Fc As Double, ByRef MyI As ProjectInformation) As Double

            'Notes According to AS3600 on concrete stress analysis
            '3.1.1.2 Stress block parameters
            '(3.1.1.2) 
            'α2 = 1 − 0.003f’ c
            'where 0.72 ≤α2 ≤0.85
            Dim fc2 As Double = Return_FcFromMPA(Fc, MyI)
            ' Worked values: Fc = 40 gives 0.88, which the upper bound then reduces to 0.85; Fc =
            ' 80 gives 0.76 and is kept; Fc = 100 gives 0.70, which the lower bound raises to
            ' 0.72.
            Dim a2 As Double = 1.0 - 0.003 * Fc
            ' The lower bound is applied first and the upper bound second. With these limits the
            ' order does not change the result.
            a2 = Math.Max(a2, 0.72)
            a2 = Math.Min(a2, 0.85)
            Return a2
        End Function
        ''' <summary>
        ''' Computes the design shear capacity of a section. OptTreatAsSlab selects slab rules,
        ''' meaning distributed bars instead of stirrups and a concrete-only fallback.
        ''' OptIncludeAxial decides whether Naxial1 enters the concrete term through sigmaCP. The
        ''' intermediate values are logged to MyXML in the order they are computed, so changing the
        ''' call order changes the order of the report.
        ''' </summary>
        Function NTC2018_Column_Shear_Capacity(ByRef MyCE As ConcreteSection,
                                               ByRef OptTreatAsSlab As Boolean,
                                               ByRef MyI As ProjectInformation,
                                               ByRef MyCode As ConcreteCode,
                                               ByRef MyXML As MyXML_Result,
                                               ByRef OptIncludeAxial As Boolean, ByRef Naxial1 As Double) As Double
            Dim VRD1forSteel As Double 'Capacity with no Asw
            Dim VRD2 As Double 'maximum capacity with new alpha
            Dim VRD As Double 'minimum between previous
            Dim VRD_steelRDX As Double  'Capacity with Shear Steel
            Dim VRDFinal As Double
            Dim Txt As String
            ' The axial force only reaches return_SCP through Nrd. When OptIncludeAxial is False,
            ' sigmaCP is computed with zero axial force.
            Dim Nrd As Double = 0 'Zero unless the axial force is included
            If OptIncludeAxial Then
                Nrd = Naxial1
            End If
            ' MyCE.Theta is taken in degrees and converted to radians. It is then clamped to the
            ' range between 21.8° and 45°. For example, 30° becomes 0.5236 rad and is kept, 15° is
            ' raised to 0.3805 rad, and 60° is lowered to 0.7854 rad (π/4).
            Dim Theta1 As Double = MyCE.Theta
            Theta1 = Theta1 * Math.PI / 180.0
            Theta1 = Math.Max(Theta1, 0.38048177693476387) '21.8
            Theta1 = Math.Min(Theta1, Math.PI / 4.0)
            ' kfck is used both in the report line and in Return_Fcd. It is also the only factor
            ' here computed from MyCode alone, with no section data.
            Dim kfck = Return_kt(MyI, MyCode)
            MyXML.Add_SimpleEqual("K", "t", CStr(Math.Round(kfck, 3)), " by code")
            ' Txt is passed to many helpers without being set first, so each helper receives
            ' whatever the previous one left in it.
            Dim CRdc As Double = Return_CRDC(MyCode.gConc, Txt, MyI, MyXML)
            Dim K As Double = Return_k_shear_beams(MyCE, Txt, MyI, MyXML)
            Dim Pt As Double = Return_pl(MyCE, Txt, MyI, MyXML, True)
            Dim sigmaCP As Double = return_SCP(MyCE, Txt, MyI, MyXML, Nrd)
            Dim D As Double = Return_D(MyCE)

            '----Start Shear capacity
            Dim Bt As Double
            ' The width used for shear depends on the section type. A circular section uses half
            ' of H, labelled OD in the report, and every other type uses the web thickness Tw. For
            ' example, H = 600 gives Bt = 300.
            If MyCE.Type = ConcreteSection.SECTION_TYPE.CIRCULAR Then
                ''to define as D/2
                Bt = MyCE.H / 2.0
                MyXML.Add_SimpleEqual("Diameter OD", "", CStr(Math.Round(MyCE.H, MyI.RoundDX)), MyI.UnitD)
                MyXML.Add_TwoParameterMultiply("b", "w", "0.5", "", "OD", "", CStr(Math.Round(Bt, MyI.RoundDX)), MyI.UnitD)
            Else
                ''to define as Bw
                Bt = MyCE.Tw
                MyXML.Add_SimpleEqual("Diameter b", "", CStr(Math.Round(MyCE.Tw, MyI.RoundDX)), MyI.UnitD)
            End If
            ' The characteristic strength is read directly from the section. It is not converted
            ' before being passed to Return_VRD1 and Return_VRD2.
            Dim FckN As Double = MyCE.Fc
            MyXML.Add_SimpleEqual("f", "ck", CStr(Math.Round(FckN, MyI.RoundF)), MyI.UnitE)
            Dim Z As Double = Return_Z(MyCE, Txt, MyI, MyXML)
            Dim BW1 As Double = Return_V1(MyCE, Txt, MyI, MyXML, MyCode)
            Dim FCD As Double = Return_Fcd(MyCE, MyCode.gConc, MyCode.acc, kfck, MyXML, MyI)
            Dim FYD As Double = Return_Fyd(MyCode, MyCE.Fy, MyCode.gSteel, MyXML, MyI)
            ' Concrete capacity without shear steel, using the coefficient 0.18.
            VRD1forSteel = Return_VRD1(MyCE, CRdc, K, Pt, sigmaCP, D, Bt, FckN, 0.18, Txt, MyI, MyXML)

            'Math further
            VRD2 = Return_VRD2(MyCE, K, FckN, sigmaCP, D, Bt, 0.15, Txt, MyI, MyXML)
            ' VRD combines the two concrete values through Return_VRDC. This VRD is used only when
            ' the section is treated as a slab and no shear steel is counted.
            VRD = Return_VRDC(VRD1forSteel, VRD2, Txt, MyI, MyXML)
            ' Upper limit on the final capacity. It is applied after the steel or fiber
            ' contribution, so it caps whichever path produced VRDFinal.
            Dim VRDMAX1 As Double = Return_VRDmax(MyCE, Bt, Z, FCD, BW1, 1, Txt, MyI, MyXML)
            ' ws is the shear steel area that drives the steel branch. It stays zero when no steel
            ' is found.
            Dim ws As Double = 0
            ' For the column path, ws comes from Return_Asw.
            If OptTreatAsSlab = False Then
                'stirrups of the section
                ws = Return_Asw(MyCE, Txt, MyI, MyXML)
            Else
                'slab: use the bars at the given spacing
                If MyCE.Sh > 0 AndAlso MyCE.Sv > 0 Then
                    ' For slabs, ws is the bar area scaled by the flange width over the vertical
                    ' spacing. For example, Ast = 100, Bf = 1000 and Sv = 200 give ws = 500. Sh
                    ' and Sv must both be positive; otherwise ws stays zero and the concrete-only
                    ' path is used.
                    ws = MyCE.Rv.Ast * MyCE.Bf / MyCE.Sv
                End If
            End If
            ' Set to False below when the section is a single-layer slab.
            Dim useSteelStirrups As Boolean = True
            ' A slab with a single layer of bars gets no steel shear contribution. ws is forced to
            ' zero here, after it was computed above, so the steel branch below is skipped and the
            ' report shows V r.st = 0.
            If OptTreatAsSlab And MyCE.UseSingleLayer Then
                'this section is requested to be treated as slab and doesn't have stirrups
                useSteelStirrups = False
                MyXML.Add_SimpleText("Ignore steel shear reinforcement because of single layer bars and treating section as slab.")
                MyXML.Add_SimpleEqual("V", "r.st", "0", MyI.UnitF)
                ws = 0
            End If
            ' Capacity selection: with shear steel, the steel value alone becomes VRDFinal.
            ' Without steel, a slab falls back to the concrete value VRD. A non-slab section
            ' without steel leaves VRDFinal at its default of zero before the fiber and cap steps.
            If ws > 0 Then
                ' The horizontal spacing Sh and the lever-arm value D are passed along with the
                ' clamped angle Theta1. Changing the clamp above changes the steel capacity
                ' directly.
                VRD_steelRDX = EC2_ShearCapacity_Steel(ws, MyCE.Sh, D, FYD, Theta1, MyXML, MyI)
                'final value steel?
                VRDFinal = VRD_steelRDX
            Else
                ' Only slabs use the concrete-only capacity when no shear steel is counted.
                If OptTreatAsSlab Then
                    VRDFinal = VRD
                End If
            End If

            'get FRC for shear
            If MyCE.UseFiberReinforcement Then
                'calculate ACI then extract shear FRC
                Dim ws_ACI As Double = MyCE.Return_ACI_pw(MyCE.H)

                ' For fiber-reinforced sections, the ACI concrete shear area and the ACI web ratio
                ' are passed to the fiber routine together with ws and VRDFinal. The cap against
                ' VRDMAX1 that follows applies to whatever value VRDFinal holds after this call.
                Vrf_ACI_OnlyFibersIfApply(MyCE, ACI_ReturnConcreteShearArea(MyCE, True, MyXML, True, MyI), 0, ws_ACI, MyI, ws, MyXML, VRDFinal)
            End If
            '----End Shear Capacity
            If VRDFinal > VRDMAX1 Then
                ' The capping is reported only when it actually reduces the capacity. Values equal
                ' to or below the limit pass through silently.
                MyXML.Add_SimpleEqual("Shear strength limited by V", "Rd,max", CStr(Math.Round(VRDMAX1, MyI.RoundF)), MyI.UnitF)
                VRDFinal = VRDMAX1
            End If
            ' The result is in the same force units reported through MyI.UnitF.
            Return VRDFinal
        End Function
        ''' <summary>
        ''' Fills the three ByRef outputs in one call: the ultimate strain, the bilinear peak strain
        ''' and the parabola-rectangle peak strain for strength Fc. Each comes from its own function
        ''' below, so the three can be computed independently.
        ''' </summary>
        Public Shared Sub NTC2018_Set_EcuEc3(ByRef Fc As Double, ByRef MyI As ProjectInformation,
                                        ByRef ecu As Double, ByRef ec3 As Double, ByRef ec2 As Double)
            ' The three calls do not depend on each other, so their order does not matter.
            ecu = NTC2018_ReturnEcu(Fc, MyI)
            ec3 = NTC2018_ReturnEc3(Fc, MyI)
            ec2 = NTC2018_ReturnEc2(Fc, MyI)

        End Sub
        ''' <summary>
        ''' Returns the constant 0.0035 up to a strength of 50 and a decreasing curve above it. The
        ''' branches meet at 50: the formula gives 0.0026 + 0.035·0.4⁴ ≈ 0.003496 there.
        ''' </summary>
        Public Shared Function NTC2018_ReturnEcu(ByRef Fc As Double, ByRef MyI As ProjectInformation) As Double
            'ECU Unconfined ultimate strain
            Dim A1 As Double = 0.0035
            Dim FckN = Return_FcMPA(Fc, MyI)
            ' The threshold is compared against the value Return_FcMPA gives for Fc, not against
            ' Fc as passed.
            If FckN <= 50 Then
                Return A1
            Else
                ' Worked values: strength 70 gives 0.0026 + 0.035·0.2⁴ = 0.002656, and strength 90
                ' gives exactly 0.0026.
                Return 0.0026 + 0.035 * ((90 - FckN) / 100) ^ 4
            End If
        End Function
        ''' <summary>
        ''' Returns 0.002 up to a strength of 50, then rises with strength. The curve starts from
        ''' 0.002 at 50, so the two branches join without a step.
        ''' </summary>
        Public Shared Function NTC2018_ReturnEc2(ByRef Fc As Double, ByRef MyI As ProjectInformation) As Double
            'Strain at peak stress, parabola-rectangle diagram
            Dim A1 As Double = 0.002
            Dim FckN = Return_FcMPA(Fc, MyI)
            If FckN <= 50 Then
                Return A1
            Else
                ' Worked value: strength 70 gives 20^0.53 ≈ 4.89, so the result is 0.002 +
                ' 0.000085·4.89 ≈ 0.002416.
                Return 0.002 + 0.000085 * (FckN - 50) ^ 0.53
            End If
        End Function
        ''' <summary>
        ''' Returns 0.00175 up to a strength of 50, then rises linearly with strength.
        ''' </summary>
        Public Shared Function NTC2018_ReturnEc3(ByRef Fc As Double, ByRef MyI As ProjectInformation) As Double
            'Strain at peak stress, bilinear diagram
            Dim A1 As Double = 0.00175
            Dim FckN = Return_FcMPA(Fc, MyI)
            If FckN <= 50 Then
                Return A1
            Else
                ' Linear increase of 0.00055 for every 40 units above 50. For example, strength 70
                ' gives 0.002025 and strength 90 gives 0.0023.
                Return 0.00175 + 0.00055 * ((FckN - 50) / 40)
            End If
        End Function


    End Class
End Module
End Namespace
