''' <summary>
''' Makes the small POS-B files that the tests load: a header and 16 allocation-map records of
''' zeros, then the records given, each 256 bytes of text padded with spaces.
''' </summary>
Module PosBFiles

    ''' <summary>The key from byte 1, then each pair of a 1-based byte position and its text.</summary>
    Function Rec(ByVal key As String, ParamArray fields() As Object) As String
        Dim chars As Char() = key.PadRight(256).ToCharArray()
        For i As Integer = 0 To fields.Length - 1 Step 2
            CStr(fields(i + 1)).CopyTo(0, chars, CInt(fields(i)) - 1, CStr(fields(i + 1)).Length)
        Next
        Return New String(chars)
    End Function

    Function WritePosB(ByVal path As String, ParamArray recs() As String) As String
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        Dim data As New List(Of Byte)(New Byte(17 * 256 - 1) {})
        For Each r As String In recs
            data.AddRange(Text.Encoding.ASCII.GetBytes(r))
        Next
        File.WriteAllBytes(path, data.ToArray())
        Return path
    End Function

    ''' <summary>A new folder for one test's files, away from the working folder.</summary>
    Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "copyplus-" + Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Every kind, hidden rows, a terminal with one parameter record and two excluded terminal records.</summary>
    Function SourceFile(ByVal folder As String) As String
        Return WritePosB(IO.Path.Combine(folder, "pos", "POS-B"),
            Rec("001600", 23, "ARCHIVO FUENTE"),
            Rec("1800003", 23, "PLU TRES", 47, "TRES"),
            Rec("1800001", 23, "PLU UNO", 47, "UNO"),
            Rec("1800002", 23, "PLU DOS", 47, "DOS"),
            Rec("190001", 19, "0001", 23, "JUAN PEREZ", 47, "JUAN"),
            Rec("190002", 19, "0002", 23, "SISTEMA"),
            Rec("190003", 19, "0003", 23, "SISTEMA"),
            Rec("1400001", 12, "1"), Rec("1400002", 12, "2"), Rec("1400004", 12, "4"),
            Rec("12000000000123"),
            Rec("160001"),
            Rec("17001", 47, "CAJA 1"), Rec("17000"), Rec("17991"),
            Rec("001602        01"), Rec("001604        01"), Rec("001602        02"))
    End Function

    Function TargetFile(ByVal folder As String) As String
        Dim path As String = WritePosB(IO.Path.Combine(folder, "pos2", "POS-B"),
            Rec("001600", 23, "ARCHIVO DESTINO"),
            Rec("1800009", 23, "PLU VIEJO"),
            Rec("12000000000999"),
            Rec("190005", 19, "0001", 23, "ANA"),
            Rec("1800008", 23, "PLU VIEJO 8"))
        File.WriteAllText(path + ".xxx", "xxx")
        Return path
    End Function

End Module
