' Stand-in for SNCUT2, the POS maker's POS-B file utility that Copy Plus v2 carries as the
' resource SNCUT2 and runs through SNC.cmd. It reads the same answers from standard input
' (4 and a file name: compact it; 3 and a file name: rebuild its allocation map; 9: end) and
' does that work itself.
Module SNCUT2

    Const RecSize As Integer = 256
    ''' <summary>The header and the 16 records of the allocation map, always in use.</summary>
    Const MapRecords As Integer = 17

    Function Main() As Integer
        Dim answer As String = Console.ReadLine()
        While answer IsNot Nothing
            Select Case answer.Trim()
                Case "4"
                    Dim name As String = Console.ReadLine().Trim()
                    Console.WriteLine("4 " + name + ": " + CStr(Compact(name)) + " registros")
                Case "3"
                    Dim name As String = Console.ReadLine().Trim()
                    Console.WriteLine("3 " + name + ": " + CStr(RebuildMap(name)) + " registros en uso")
                Case "9"
                    Console.WriteLine("9")
                    Return 0
            End Select
            answer = Console.ReadLine()
        End While
        Return 0
    End Function

    ''' <summary>
    ''' Drops the data records whose first byte is 00 and moves the others up in their order.
    ''' The file ends after the last record kept.
    ''' </summary>
    Function Compact(ByVal name As String) As Integer
        Dim data As Byte() = File.ReadAllBytes(name)
        Using kept As New MemoryStream()
            For start As Integer = 0 To data.Length - RecSize Step RecSize
                If start < MapRecords * RecSize OrElse data(start) <> 0 Then
                    kept.Write(data, start, RecSize)
                End If
            Next
            File.WriteAllBytes(name, kept.ToArray())
            Return CInt(kept.Length \ RecSize)
        End Using
    End Function

    ''' <summary>
    ''' Records 2 to 17 hold 2048 bits each, most significant bit first: bit n is set when record
    ''' n + 1 is in use.
    ''' </summary>
    Function RebuildMap(ByVal name As String) As Integer
        Dim data As Byte() = File.ReadAllBytes(name)
        Dim records As Integer = Math.Max(data.Length \ RecSize, MapRecords)
        Dim used As Integer = 0
        ReDim Preserve data(records * RecSize - 1)
        Array.Clear(data, RecSize, (MapRecords - 1) * RecSize)
        For n As Integer = 0 To Math.Min(records, (MapRecords - 1) * RecSize * 8) - 1
            If n < MapRecords OrElse data(n * RecSize) <> 0 Then
                data(RecSize + n \ 8) = data(RecSize + n \ 8) Or (&H80 >> (n Mod 8))
                used += 1
            End If
        Next
        File.WriteAllBytes(name, data)
        Return used
    End Function

End Module
