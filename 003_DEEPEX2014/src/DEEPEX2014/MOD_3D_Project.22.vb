' Maps integer region codes to a two-letter abbreviation, a display name and a district number,
' and maps names and abbreviations back to codes. The forward lookups read a constant-keyed table
' and return a fixed default when a code is absent. The reverse lookups scan the same table with a
' case-insensitive comparison and return 0 when nothing matches. The table is an instance field,
' so callers create a USAstate before any lookup, while the code constants can be reached through
' the class name. The table is filled when the instance is constructed and is never modified
' afterwards, so the calls can be made in any order.
Imports DeepEx
Imports Newtonsoft.Json.Linq
Imports DeepEx.Samples
Imports DeepExCloud.ACCD3CLOUDRESPONSELOGIN
Imports DeepExCloud.ACCD3CLOUDRESPONSEUPLOADFILE
Imports DeepExCloud.WaterQuality
Imports DeepEx.ScourProcedures


Namespace DEEPEX2014
Partial Module MOD_3D_Project

    ''' <summary>
    ''' Wraps one lookup table. Every public function reads that table and none writes to it, so an
    ''' instance behaves the same for its whole lifetime.
    ''' </summary>
    Public Class USAstate

        ''' <summary>
        ''' Codes run without gaps from 0 to 66, one per table entry, ordered by abbreviation. Code
        ''' 0 doubles as the "no match" result of both reverse lookups, so a new code must not reuse
        ''' 0.
        ''' </summary>
        Public Const UsaStateCode_NA As Integer = 0
        Public Const UsaStateCode_AB As Integer = 1
        Public Const UsaStateCode_AK As Integer = 2
        Public Const UsaStateCode_AL As Integer = 3
        Public Const UsaStateCode_AR As Integer = 4
        Public Const UsaStateCode_AZ As Integer = 5
        Public Const UsaStateCode_BC As Integer = 6
        Public Const UsaStateCode_CA As Integer = 7
        Public Const UsaStateCode_CO As Integer = 8
        Public Const UsaStateCode_CT As Integer = 9
        Public Const UsaStateCode_DC As Integer = 10
        Public Const UsaStateCode_DE As Integer = 11
        Public Const UsaStateCode_FL As Integer = 12
        Public Const UsaStateCode_GA As Integer = 13
        Public Const UsaStateCode_HI As Integer = 14
        Public Const UsaStateCode_IA As Integer = 15
        Public Const UsaStateCode_ID As Integer = 16
        Public Const UsaStateCode_IL As Integer = 17
        Public Const UsaStateCode_IN As Integer = 18
        Public Const UsaStateCode_KS As Integer = 19
        Public Const UsaStateCode_KY As Integer = 20
        Public Const UsaStateCode_LA As Integer = 21
        Public Const UsaStateCode_LB As Integer = 22
        Public Const UsaStateCode_MA As Integer = 23
        Public Const UsaStateCode_MB As Integer = 24
        Public Const UsaStateCode_MD As Integer = 25
        Public Const UsaStateCode_ME As Integer = 26
        Public Const UsaStateCode_MI As Integer = 27
        Public Const UsaStateCode_MN As Integer = 28
        Public Const UsaStateCode_MO As Integer = 29
        Public Const UsaStateCode_MS As Integer = 30
        Public Const UsaStateCode_MT As Integer = 31
        Public Const UsaStateCode_NB As Integer = 32
        Public Const UsaStateCode_NC As Integer = 33
        Public Const UsaStateCode_ND As Integer = 34
        Public Const UsaStateCode_NE As Integer = 35
        Public Const UsaStateCode_NF As Integer = 36
        Public Const UsaStateCode_NH As Integer = 37
        Public Const UsaStateCode_NJ As Integer = 38
        Public Const UsaStateCode_NM As Integer = 39
        Public Const UsaStateCode_NS As Integer = 40
        Public Const UsaStateCode_NU As Integer = 41
        Public Const UsaStateCode_NV As Integer = 42
        Public Const UsaStateCode_NW As Integer = 43
        Public Const UsaStateCode_NY As Integer = 44
        Public Const UsaStateCode_OH As Integer = 45
        Public Const UsaStateCode_OK As Integer = 46
        Public Const UsaStateCode_ON As Integer = 47
        Public Const UsaStateCode_OR As Integer = 48
        Public Const UsaStateCode_PA As Integer = 49
        Public Const UsaStateCode_PE As Integer = 50
        Public Const UsaStateCode_QC As Integer = 51
        Public Const UsaStateCode_QU As Integer = 52
        Public Const UsaStateCode_RI As Integer = 53
        Public Const UsaStateCode_SC As Integer = 54
        Public Const UsaStateCode_SD As Integer = 55
        Public Const UsaStateCode_SK As Integer = 56
        Public Const UsaStateCode_TN As Integer = 57
        Public Const UsaStateCode_TX As Integer = 58
        Public Const UsaStateCode_UT As Integer = 59
        Public Const UsaStateCode_VA As Integer = 60
        Public Const UsaStateCode_VT As Integer = 61
        Public Const UsaStateCode_WA As Integer = 62
        Public Const UsaStateCode_WI As Integer = 63
        Public Const UsaStateCode_WV As Integer = 64
        Public Const UsaStateCode_WY As Integer = 65
        Public Const UsaStateCode_YU As Integer = 66

        ''' <summary>
        ''' Each value is (abbreviation, display name, district number). The table holds 67 entries.
        ''' Every entry whose name is not a US state or DC, and the "Not Applicable" entry, carries
        ''' district 99. To add a region, add a constant and a matching entry here; the lookups need
        ''' no other change.
        ''' </summary>
        Private ReadOnly UsaStateTable As New Dictionary(Of Integer, (String, String, Integer)) From {
            {UsaStateCode_NA, ("NA", "Not Applicable", 99)},
            {UsaStateCode_AB, ("AB", "Alberta", 99)},
            {UsaStateCode_AK, ("AK", "Alaska", 10)},
            {UsaStateCode_AL, ("AL", "Alabama", 4)},
            {UsaStateCode_AR, ("AR", "Arkansas", 6)},
            {UsaStateCode_AZ, ("AZ", "Arizona", 6)},
            {UsaStateCode_BC, ("BC", "British Columbia", 99)},
            {UsaStateCode_CA, ("CA", "California", 9)},
            {UsaStateCode_CO, ("CO", "Colorado", 8)},
            {UsaStateCode_CT, ("CT", "Connecticut", 1)},
            {UsaStateCode_DC, ("DC", "District of Columbia", 3)},
            {UsaStateCode_DE, ("DE", "Delaware", 3)},
            {UsaStateCode_FL, ("FL", "Florida", 4)},
            {UsaStateCode_GA, ("GA", "Georgia", 4)},
            {UsaStateCode_HI, ("HI", "Hawaii", 9)},
            {UsaStateCode_IA, ("IA", "Iowa", 7)},
            {UsaStateCode_ID, ("ID", "Idaho", 1)},
            {UsaStateCode_IL, ("IL", "Illinois", 5)},
            {UsaStateCode_IN, ("IN", "Indiana", 5)},
            {UsaStateCode_KS, ("KS", "Kansas", 7)},
            {UsaStateCode_KY, ("KY", "Kentucky", 4)},
            {UsaStateCode_LA, ("LA", "Louisiana", 6)},
            {UsaStateCode_LB, ("LB", "Labrador", 99)},
            {UsaStateCode_MA, ("MA", "Massachussetts", 1)},
            {UsaStateCode_MB, ("MB", "Manitoba", 99)},
            {UsaStateCode_MD, ("MD", "Maryland", 3)},
            {UsaStateCode_ME, ("ME", "Maine", 1)},
            {UsaStateCode_MI, ("MI", "Michigan", 5)},
            {UsaStateCode_MN, ("MN", "Minnesota", 8)},
            {UsaStateCode_MO, ("MO", "Missouri", 7)},
            {UsaStateCode_MS, ("MS", "Mississipi", 4)},
            {UsaStateCode_MT, ("MT", "Montana", 8)},
            {UsaStateCode_NB, ("NB", "New Brunswick", 99)},
            {UsaStateCode_NC, ("NC", "North Carolina", 4)},
            {UsaStateCode_ND, ("ND", "North Dakota", 8)},
            {UsaStateCode_NE, ("NE", "Nebraska", 7)},
            {UsaStateCode_NF, ("NF", "Newfoundland", 99)},
            {UsaStateCode_NH, ("NH", "New Hampshire", 1)},
            {UsaStateCode_NJ, ("NJ", "New Jersey", 6)},
            {UsaStateCode_NM, ("NM", "New Mexico", 6)},
            {UsaStateCode_NS, ("NS", "Nova Scotia", 99)},
            {UsaStateCode_NU, ("NU", "Nunavut", 99)},
            {UsaStateCode_NV, ("NV", "Nevada", 9)},
            {UsaStateCode_NW, ("NW", "North West Terr.", 99)},
            {UsaStateCode_NY, ("NY", "New York", 1)},
            {UsaStateCode_OH, ("OH", "Ohio", 5)},
            {UsaStateCode_OK, ("OK", "Oklakoma", 6)},
            {UsaStateCode_ON, ("ON", "Ontario", 99)},
            {UsaStateCode_OR, ("OR", "Oregon", 10)},
            {UsaStateCode_PA, ("PA", "Pennsylvania", 3)},
            {UsaStateCode_PE, ("PE", "Prince Edward Is.", 99)},
            {UsaStateCode_QC, ("QC", "Quebec", 99)},
            {UsaStateCode_QU, ("QU", "Quebec", 99)},
            {UsaStateCode_RI, ("RI", "Rhode Island", 1)},
            {UsaStateCode_SC, ("SC", "South Carolina", 4)},
            {UsaStateCode_SD, ("SD", "South Dakota", 8)},
            {UsaStateCode_SK, ("SK", "Saskatchewan", 99)},
            {UsaStateCode_TN, ("TN", "Tennessee", 4)},
            {UsaStateCode_TX, ("TX", "Texas", 6)},
            {UsaStateCode_UT, ("UT", "Utah", 8)},
            {UsaStateCode_VA, ("VA", "Virginia", 3)},
            {UsaStateCode_VT, ("VT", "Vermont", 1)},
            {UsaStateCode_WA, ("WA", "Washington", 10)},
            {UsaStateCode_WI, ("WI", "Wisconsin", 5)},
            {UsaStateCode_WV, ("WV", "West Virginia", 3)},
            {UsaStateCode_WY, ("WY", "Wyoming", 8)},
            {UsaStateCode_YU, ("YU", "Yukon", 99)}
        }

        ''' <summary>
        ''' Returns Item2 of the entry. For example, UsaStateCode_TX (58) gives "Texas".
        ''' </summary>
        Public Function GetStateName(code As Integer) As String
            If UsaStateTable.ContainsKey(code) Then
                Return UsaStateTable(code).Item2
            Else
                ' "Unknown" differs from the "Not Applicable" stored for code 0. This lets callers
                ' tell an unlisted code apart from the explicit NA entry.
                Return "Unknown"
            End If
        End Function

        ''' <summary>
        ''' Returns Item1, the abbreviation as stored, which is upper case.
        ''' </summary>
        Public Function GetStateCodeText(code As Integer) As String
            If UsaStateTable.ContainsKey(code) Then
                Return UsaStateTable(code).Item1
            Else
                ' The fallback equals the text stored for code 0. An unlisted code therefore reads
                ' the same as UsaStateCode_NA, and passing the result to GetCodeFromStateCodeText
                ' gives back 0.
                Return "NA"
            End If
        End Function

        ''' <summary>
        ''' Returns Item3. For example, UsaStateCode_CA (7) gives 9.
        ''' </summary>
        Public Function GetFHWADistrict(code As Integer) As Integer
            If UsaStateTable.ContainsKey(code) Then
                Return UsaStateTable(code).Item3
            Else
                ' 99 is also the stored value for code 0 and for every entry outside the US states
                ' and DC. A result of 99 therefore cannot show whether the code was listed.
                Return 99
            End If
        End Function

        ''' <summary>
        ''' This is a linear scan over all entries. It returns the key of the first entry, in
        ''' enumeration order, whose display name equals the argument, ignoring case. A name held by
        ''' two entries, such as "Quebec" for both QC and QU, yields only one of their codes.
        ''' </summary>
        Public Function GetCodeFromStateName(name As String) As Integer
            For Each entry As KeyValuePair(Of Integer, (String, String, Integer)) In UsaStateTable
                ' The comparison ignores case: "new york" matches "New York" and returns 44. A
                ' Nothing argument never equals a stored name, so it falls through to 0.
                If String.Equals(entry.Value.Item2, name, StringComparison.OrdinalIgnoreCase) Then Return entry.Key
            Next
            ' 0 is UsaStateCode_NA, so "not found" and "Not Applicable" give the same result.
            Return 0
        End Function

        ''' <summary>
        ''' This is the same linear scan as GetCodeFromStateName, but it matches the abbreviation.
        ''' For example, "tx" and "TX" both return 58. All abbreviations in the table are distinct,
        ''' so at most one entry can match.
        ''' </summary>
        Public Function GetCodeFromStateCodeText(codeText As String) As Integer
            For Each entry As KeyValuePair(Of Integer, (String, String, Integer)) In UsaStateTable
                If String.Equals(entry.Value.Item1, codeText, StringComparison.OrdinalIgnoreCase) Then Return entry.Key
            Next
            ' On no match this returns 0, the same code as the "NA" entry. Round-tripping an
            ' unknown code through GetStateCodeText and back therefore lands on 0.
            Return 0
        End Function

    End Class

End Module
End Namespace
