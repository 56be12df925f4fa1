' Keeps shared tables and hex helpers for a point-of-sale data file made of 256-byte random-access
' records, which the code handles as strings of uppercase hex digits. Callers rebuild the source
' and destination DataTables with PrepSourceDataTables and PrepDestDataTables, then fill those
' module-level tables. Multi-byte numbers inside a record are little-endian: ConvertPOSRHextoDec
' reads them, while DecToHexPos and InsPluString write them, and each of these uses Reverse to
' swap hex byte pairs. Records 2 to 17 are read as one long bit string, which get1stEmptyRec scans
' for its first clear bit and countRegsPOSR counts set bits in. FormatoDataGridView sets grid
' display options by column name.
Imports System
Imports System.IO
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Runtime.CompilerServices


Module PosR

#Region "Variables"
    Public POSRSourceArray As String()
    Public POSRDestinArray As String()
    ''' <summary>
    ''' Source-side tables. PrepSourceDataTables assigns a new, empty instance to each of them, so
    ''' any reference taken before that call still points at the old table.
    ''' </summary>
    Public dtPOSSourcePlus As New DataTable
    Public dtPOSSourceEmp As New DataTable
    Public dtPOSSourceTab As New DataTable
    Public dtPOSSourceSKUs As New DataTable
    Public dtPOSSourceHAGC As New DataTable
    Public dtPOSSourceTerm As New DataTable
    ''' <summary>
    ''' Destination-side tables. PrepDestDataTables replaces these in the same way.
    ''' </summary>
    Public dtPOSDestPlus As New DataTable
    Public dtPOSDestEmp As New DataTable
    Public dtPOSDestTab As New DataTable
    Public dtPOSDestSKUs As New DataTable
    Public dtPOSDestHAGC As New DataTable
    Public dtPOSDestTerm As New DataTable
    Public lstSrcPlus As New List(Of String)
    Public lstSrcEmps As New List(Of String)
    Public lstSrcTabs  As New List(Of String)
    Public lstSrcSKU As New List(Of String)
    Public lstSrcHAGF As New List(Of String)
    Public lstSrcTerm  As New List(Of String)
    Public lstDesPlus As New List(Of String)
    Public lstDesEmps As New List(Of String)
    Public lstDesTabs  As New List(Of String)
    Public lstDesSKU As New List(Of String)
    Public lstDesHAGF As New List(Of String)
    Public lstDesTerm  As New List(Of String)
    Public lstSrcTermNums As New List(Of String)
    Public lstDesTermNums As New List(Of String)

    ''' <summary>
    ''' Shared read buffer for get1stEmptyRec. Each FileGet overwrites it, so after that call it
    ''' holds the last record that was read.
    ''' </summary>
    Public recGet As New dataPOS

    ''' <summary>
    ''' VBFixedArray(255) gives indices 0 to 255, which is 256 bytes. This matches the record length
    ''' of 256 passed to FileOpen, so one FileGet fills exactly one record, and BytesToString then
    ''' turns it into the 512 hex digits that the bit helpers below slice.
    ''' </summary>
    Structure dataPOS
        <VBFixedArray(255)> Dim POSbytes() As Byte
    End Structure
#End Region

#Region "Funciones"

#Region "POSR"

    ''' <summary>
    ''' Builds each table in its own Try, so a failure on one table still lets the later ones be
    ''' created. Every column is a String, and every table ends with a Rec column.
    ''' </summary>
    Public Sub PrepSourceDataTables()


        Try
            dtPOSSourcePlus = New DataTable
            dtPOSSourcePlus.Columns.Add("PLU", GetType(String))
            dtPOSSourcePlus.Columns.Add("Short", GetType(String))
            dtPOSSourcePlus.Columns.Add("Long", GetType(String))
            dtPOSSourcePlus.Columns.Add("Rec", GetType(String))
        Catch ex As Exception

        End Try

        Try
            dtPOSSourceEmp = New DataTable
            dtPOSSourceEmp.Columns.Add("Emp", GetType(String))
            dtPOSSourceEmp.Columns.Add("Short", GetType(String))
            dtPOSSourceEmp.Columns.Add("Long", GetType(String))
            dtPOSSourceEmp.Columns.Add("Rec", GetType(String))
        Catch ex As Exception

        End Try

        Try
            dtPOSSourceTab = New DataTable
            dtPOSSourceTab.Columns.Add("Tab", GetType(String))
            dtPOSSourceTab.Columns.Add("Rec", GetType(String))

        Catch ex As Exception

        End Try

        Try
            dtPOSSourceSKUs = New DataTable
            dtPOSSourceSKUs.Columns.Add("UPC", GetType(String))
            dtPOSSourceSKUs.Columns.Add("Long", GetType(String))
            dtPOSSourceSKUs.Columns.Add("Rec", GetType(String))

        Catch ex As Exception

        End Try

        Try
            dtPOSSourceHAGC = New DataTable
            dtPOSSourceHAGC.Columns.Add("Cli", GetType(String))
            dtPOSSourceHAGC.Columns.Add("Long", GetType(String))
            dtPOSSourceHAGC.Columns.Add("Rec", GetType(String))

        Catch ex As Exception

        End Try

        Try
            dtPOSSourceTerm = New DataTable
            dtPOSSourceTerm.Columns.Add("Term", GetType(String))
            dtPOSSourceTerm.Columns.Add("Name", GetType(String))
            dtPOSSourceTerm.Columns.Add("Rec", GetType(String))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same layout as the source tables, except dtPOSDestSKUs and dtPOSDestHAGC have no Long
    ''' column. Code that copies rows from source to destination cannot fill that column on these
    ''' two tables.
    ''' </summary>
    Public Sub PrepDestDataTables()


        Try
            dtPOSDestPlus = New DataTable
            dtPOSDestPlus.Columns.Add("PLU", GetType(String))
            dtPOSDestPlus.Columns.Add("Short", GetType(String))
            dtPOSDestPlus.Columns.Add("Long", GetType(String))
            dtPOSDestPlus.Columns.Add("Rec", GetType(String))
        Catch ex As Exception

        End Try

        Try
            dtPOSDestEmp = New DataTable
            dtPOSDestEmp.Columns.Add("Emp", GetType(String))
            dtPOSDestEmp.Columns.Add("Short", GetType(String))
            dtPOSDestEmp.Columns.Add("Long", GetType(String))
            dtPOSDestEmp.Columns.Add("Rec", GetType(String))
        Catch ex As Exception

        End Try

        Try
            dtPOSDestTab = New DataTable
            dtPOSDestTab.Columns.Add("Tab", GetType(String))
            dtPOSDestTab.Columns.Add("Rec", GetType(String))
        Catch ex As Exception

        End Try

        Try
            dtPOSDestSKUs = New DataTable
            dtPOSDestSKUs.Columns.Add("UPC", GetType(String))
            dtPOSDestSKUs.Columns.Add("Rec", GetType(String))
        Catch ex As Exception

        End Try

        Try
            dtPOSDestHAGC = New DataTable
            dtPOSDestHAGC.Columns.Add("Cli", GetType(String))
            dtPOSDestHAGC.Columns.Add("Rec", GetType(String))
        Catch ex As Exception

        End Try

        Try
            dtPOSDestTerm = New DataTable
            dtPOSDestTerm.Columns.Add("Term", GetType(String))
            dtPOSDestTerm.Columns.Add("Name", GetType(String))
            dtPOSDestTerm.Columns.Add("Rec", GetType(String))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes two uppercase hex digits per byte, so {&amp;H0A, &amp;HFF} gives "0AFF". On failure
    ''' it returns 512 zeros, which is the hex of a 256-byte record with every byte zero, so the bit
    ''' scans still get a string of full length.
    ''' </summary>
    Public Function BytesToString(ByVal byteArr() As Byte)
        Try
            Return String.Join("", byteArr.Select(Function(b) b.ToString("X2")).ToArray)
        Catch
            Return StrDup(512, "0")
        End Try
    End Function

    ''' <summary>
    ''' Turns each pair of hex digits into one character through ChrW, so "4142" gives "AB". An
    ''' odd-length input makes the last Substring throw, and the whole result becomes an empty
    ''' string.
    ''' </summary>
    Public Function HexToStr(ByVal Data As String) As String

        Dim strText As String
        Dim offset As Integer
        Try
            strText = ""
            For offset = 0 To Data.Length - 1 Step 2
                strText = strText & ChrW(CInt("&H" & Data.Substring(offset, 2)))
            Next
            Return strText
        Catch
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' The inverse of HexToStr. Each character becomes Hex(Asc(c)), left-padded to two digits, so
    ''' "AB" gives "4142" and a tab character gives "09". An error returns an empty string.
    ''' </summary>
    Public Function StrToHex(ByVal Data As String) As String
        Dim hexstr As String
        Dim texto1 As String
        Dim texto2 As String
        Try
            texto1 = ""
            While Data.Length > 0
                texto2 = Hex(Asc(Data.Substring(0, 1)))
                Data = Data.Substring(1)
                If texto2.Length < 2 Then
                    texto1 = texto1 & "0" + texto2
                Else
                    texto1 = texto1 & texto2
                End If
            End While
            hexstr = texto1
            Return hexstr
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Pos is a 1-based byte position and len is a byte count, both converted to hex-digit offsets.
    ''' Pos 3, len 2 becomes Substring(4, 4), which is bytes 3 and 4 of the record. A range past the
    ''' end returns an empty string.
    ''' </summary>
    Public Function LeerPOStringHex(ByVal str As String, ByVal Pos As Integer, ByVal len As Integer) As String
        Dim strReturn As String
        Try
            Pos = (Pos * 2) - 2
            len = len * 2
            strReturn = str.Substring(Pos, len)
            Return strReturn
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reads a little-endian hex field as a decimal string. The wrd argument is not used here:
    ''' ReverseBytes is always called with its 4-byte default.
    ''' </summary>
    Public Function ConvertPOSRHextoDec(ByVal value As String, Optional ByVal wrd As Integer = 4, _
                                        Optional ByVal bolDGV As Boolean = False)
        Dim vRet As String
        Try
            ' Reverse swaps the byte pairs into big-endian order, so a first digit of F means the
            ' top bit of the field is set.
            vRet = Reverse(value)
            If vRet.StartsWith("F") Then
                ' Values with the top bit set are parsed through Val with an &H prefix and then
                ' widened with CLng, rather than going through the unsigned path below.
                vRet = CLng(Val("&H" & vRet)).ToString()
            Else
                Try
                    ' Right-padding the little-endian text adds zero high-order bytes. For
                    ' example, "0A00" becomes "0A000000", which parses to &H0A000000, and
                    ' ReverseBytes turns that into 10. Input longer than 8 digits makes the parse
                    ' throw, and the value becomes 0.
                    value = value.PadRight(8, "0")
                    vRet = ReverseBytes(Convert.ToUInt32(value, 16))
                Catch ex As Exception
                    vRet = 0
                End Try
            End If

            ' The check relies on implicit string-to-number conversion. It only affects negative
            ' results, and only when bolDGV is set, in which case the value is scaled by 100.
            If vRet < 0 And bolDGV = True Then
                vRet = vRet * 100
            End If

            Return vRet
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Same conversion as ConvertPOSRHextoDec, but a value that equals 0 comes back as an empty
    ''' string, so grids show blanks instead of zeros.
    ''' </summary>
    Public Function ConvertirPOSRHextoDecNoZero(ByVal value As String, Optional ByVal wrd As Integer = 4, _
                                        Optional ByVal bolDGV As Boolean = False)
        Dim strReturn As String
        strReturn = ConvertPOSRHextoDec(value, wrd, bolDGV)
        If strReturn = 0 Then
            Return String.Empty
        Else
            Return strReturn
        End If

    End Function

    ''' <summary>
    ''' With wrd 4, the four bytes are fully reversed, so &amp;H12345678 becomes &amp;H78563412.
    ''' With wrd 2, only the top two bytes are kept and swapped into the low 16 bits, so
    ''' &amp;H34120000 becomes &amp;H1234. Any other wrd gives 0.
    ''' </summary>
    Public Function ReverseBytes(ByVal value As UInt32, Optional ByVal wrd As Integer = 4) As UInt32

        If wrd = 4 Then
            Return (((value) And &HFFUI) << 24) Or _
                    (((value) And &HFF00UI) << 8) Or _
                    (((value) And &HFF0000UI) >> 8) Or _
                    (((value) And &HFF000000UI) >> 24)
        ElseIf wrd = 2 Then
            Return ((value And &HFF0000UI) >> 8) Or _
                    ((value And &HFF000000UI) >> 24)
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Turns a decimal string into little-endian hex. Non-negative values are padded to the
    ''' smallest even width of 2, 4, 6 or 8 digits before the byte pairs are reversed. Any
    ''' conversion error returns "0".
    ''' </summary>
    Function DecToHexPos(ByVal value As String)
        Try
            ' Negative values go through a 16-bit Short, so they must be -32768 or higher. For
            ' example, -2 is &HFFFE, which splits into a high byte of 255 and a low byte of 254,
            ' rejoins to give Hex "FFFE", and reverses to "FEFF".
            If value < 0 Then
                Dim shortvalue As Short
                Dim highByte As Byte
                Dim lowByte As Byte
                shortvalue = value
                highByte = (shortvalue >> 8) And &HFF
                lowByte = shortvalue And &HFF
                value = Hex((CShort(highByte) << 8) Or lowByte)
            ElseIf value > 16777215 Then
                value = Hex(value)
                value = value.PadLeft(8, "0")
            ElseIf value > 65535 Then
                value = Hex(value)
                value = value.PadLeft(6, "0")
            ElseIf value > 255 Then
                value = Hex(value)
                value = value.PadLeft(4, "0")
            Else
                value = Hex(value)
                value = value.PadLeft(2, "0")
            End If
            value = Reverse(value)
            Return value
        Catch
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Splits the text into two-character pieces and reverses their order, so "012C" becomes
    ''' "2C01". An odd length leaves a single-character last piece, so "ABC" becomes "CAB". Empty
    ''' input gives an empty string.
    ''' </summary>
    Function Reverse(ByVal theString As String) As String

        Dim count As Integer = (Len(theString) - 1) \ 2
        Dim theBytes(count) As String
        Dim Pos As Integer
        Dim ix As Integer

        For ix = 1 To Len(theString) Step 2
            theBytes(Pos) = Mid(theString, ix, 2)
            Pos = Pos + 1
        Next ix

        Array.Reverse(theBytes)
        Reverse = String.Join("", theBytes)


    End Function

    ''' <summary>
    ''' Overwrites len bytes, starting at 1-based byte position pos, in a hex record string.
    ''' strInsert is right-padded with zeros to len*2 digits, which adds zero high-order bytes to a
    ''' little-endian value: inserting "2C01" with len 4 writes "2C010000". The string keeps its
    ''' length only when strInsert has at most len*2 digits. A len outside 1 to 6 gets no padding.
    ''' </summary>
    Function InsPluString(ByVal str As String, ByVal strInsert As String, ByVal pos As Integer, ByVal len As Integer)

        Dim strTemp As String
        strTemp = str
        Select Case len
            Case 1
                strInsert = strInsert.PadRight(2, "0")
            Case 2
                strInsert = strInsert.PadRight(4, "0")
            Case 3
                strInsert = strInsert.PadRight(6, "0")
            Case 4
                strInsert = strInsert.PadRight(8, "0")
            Case 5
                strInsert = strInsert.PadRight(10, "0")
            Case 6
                strInsert = strInsert.PadRight(12, "0")
        End Select

        ' Converts to hex-digit offsets the same way LeerPOStringHex does. Position 1 maps to
        ' offset 0.
        pos = (pos * 2) - 2
        len = len * 2
        strTemp = strTemp.Remove(pos, len)
        strTemp = strTemp.Insert(pos, strInsert)

        Return strTemp

    End Function

    Function HexStrToBytes(ByVal hexstring As String) As Byte()
        Dim bytes() As Byte
        Dim lenhex As Integer
        Dim lenbyte As Integer
        ' For bit ending with high nibble of zero, we assume that the
        ' leftmost digit has dropped off. That's why we need to
        ' start prepend zero at the beginning of the array.
        lenhex = hexstring.Length
        ' lenbyte becomes the upper array bound, not the byte count. "ABCD" gives bound 1, which
        ' is two bytes. "ABC" is padded to "0ABC" and gives {&H0A, &HBC}. An empty string gives
        ' bound -1, which is an empty array.
        lenbyte = lenhex \ 2
        If (lenhex And 1) = 0 Then
            lenbyte -= 1
        Else
            hexstring = "0" + hexstring
        End If
        ReDim bytes(lenbyte)
        Dim i As Integer
        ' Bytes keep the order they have in the string, so the result is big-endian, unlike the
        ' little-endian fields the other helpers read.
        For i = lenbyte To 0 Step -1
            bytes(i) = Convert.ToByte(hexstring.Substring(i * 2, 2), 16)
        Next
        Return bytes
    End Function

    ''' <summary>
    ''' Returns the index of the first clear bit across records 2 to 17, each read as 2048 bits. The
    ''' result is -1 when every bit is set and -2 on any error.
    ''' </summary>
    Function get1stEmptyRec(ByVal strFilePath As String)
        Dim strRecHex As String = String.Empty
        Dim strCompiledBin As String = String.Empty
        Dim intcounter = 0
        Try
            ' Uses file number 2, so no other open file may hold that number while this runs. The
            ' record length of 256 matches dataPOS.
            FileOpen(2, strFilePath, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 256)
            ' Records 2 to 17 are 16 records of 2048 bits each, so a result can range from 0 to
            ' 32767. Bit 0 is the high bit of the first byte of record 2.
            For i As Integer = 2 To 17
                FileGet(2, recGet, i)
                strRecHex = BytesToString(recGet.POSbytes)
                strCompiledBin = strCompiledBin & hex256StrtoBinStr(strRecHex)
            Next
            FileClose(2)
            ' hex256StrtoBinStr keeps leading zeros, so each index points at a real bit position.
            ' Index 2050, for example, is the third bit of record 3.
            intcounter = strCompiledBin.IndexOf("0")
            Return intcounter
        Catch
            FileClose(2)
            Return -2
        End Try
    End Function

    ''' <summary>
    ''' Expects at least 512 hex digits. It converts them 16 at a time and always returns 2048
    ''' binary digits, because ConvertHexToBin keeps four bits for every hex digit.
    ''' </summary>
    Function hex256StrtoBinStr(ByVal hexstring As String)
        Dim strBin As String = String.Empty
        For i As Integer = 0 To 511 Step 16
            strBin = strBin & ConvertHexToBin(hexstring.Substring(i, 16))
        Next
        Return strBin
    End Function

    ''' <summary>
    ''' Each hex digit becomes exactly four binary digits, with leading zeros kept. For example,
    ''' "A3" gives "10100011" and "0" gives "0000". A character that is not hex throws to the
    ''' caller.
    ''' </summary>
    Function ConvertHexToBin(ByVal hex As String) As String
        Dim strBin As String = String.Empty
        Dim strValued As String
        For i As Integer = 0 To hex.Length - 1
            ' Prefixing "0000" and keeping the last four characters pads short outputs: 5 gives
            ' "101", which becomes "0000101", which becomes "0101".
            strValued = "0000" + Convert.ToString(Convert.ToInt32(hex.Substring(i, 1), 16), 2)
            strBin = strBin & strValued.Substring(strValued.Length - 4, 4)
        Next
        Return strBin
    End Function

    ''' <summary>
    ''' Counts the set bits across records 2 to 17 on file number 1. A missing file returns 0
    ''' without opening anything, and any read error also gives 0, not a partial count. Finally
    ''' closes file number 1 on every path.
    ''' </summary>
    Function countRegsPOSR(ByVal strPosFilePath As String)
        Dim recPOS As New dataPOS
        Dim strRecHex As String = String.Empty
        Dim reg As Integer = 2
        Dim intCount As Integer = 0
        Try
            If Not File.Exists(strPosFilePath) Then
                Return 0
            End If
            ' Reads the same 256-byte records that get1stEmptyRec scans, but into a local buffer,
            ' so recGet is left untouched.
            FileOpen(1, strPosFilePath, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 256)
            While reg < 18
                FileGet(1, recPOS, reg)
                strRecHex = BytesToString(recPOS.POSbytes)
                intCount += countStrOnes(strRecHex)
                reg += 1
            End While
        Catch ex As Exception
            intCount = 0
        Finally
            FileClose(1)

        End Try

        Return intCount

    End Function

    ''' <summary>
    ''' Counts the ones in 512 hex digits, 16 digits (64 bits) at a time. Convert.ToString in base 2
    ''' drops leading zeros, and when the top bit is set it gives 64 two's-complement bits. Neither
    ''' changes the number of ones, so the bit positions lost here do not matter for this count.
    ''' </summary>
    Function countStrOnes(ByVal hexstring As String)
        Dim strBin As String = String.Empty
        For i As Integer = 0 To 511 Step 16
            strBin = strBin & Convert.ToString(Convert.ToInt64(hexstring.Substring(i, 16), 16), 2)
        Next
        Return CountCharacter(strBin, "1")
    End Function

    ''' <summary>
    ''' The count is the length lost when every ch is removed: "10110" is 5 long, becomes "000" (3
    ''' long), so the result is 2.
    ''' </summary>
    Function CountCharacter(ByVal value As String, ByVal ch As Char) As Integer
        Return Len(value) - Len(Replace(value, ch, ""))
    End Function

    ''' <summary>
    ''' Sets the grid to read-only with full-row selection, then applies alignment, width and number
    ''' format only to columns whose names are present. Absent columns are skipped. Everything is in
    ''' one Try, so an exception stops the remaining settings. bolSort is not read.
    ''' </summary>
    Public Sub FormatoDataGridView(ByVal DgvPosB As DataGridView, _
                                   Optional ByVal bolarc As Boolean = False, _
                                    Optional ByVal bolSort As Boolean = True)
        Try
            DgvPosB.ReadOnly = True
            DgvPosB.AllowUserToAddRows = False
            DgvPosB.AllowUserToDeleteRows = True
            DgvPosB.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            DgvPosB.AllowUserToResizeColumns = True
            DgvPosB.AllowUserToResizeRows = False


            'BORDERS
            DgvPosB.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None
            DgvPosB.AdvancedCellBorderStyle.Right = DataGridViewAdvancedCellBorderStyle.None
            DgvPosB.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
            DgvPosB.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None

            'ROWS
            DgvPosB.RowTemplate.ReadOnly = True
            DgvPosB.RowTemplate.Height = 18
            DgvPosB.RowTemplate.Resizable = DataGridViewTriState.False

            '' COLUMN HEADER
            DgvPosB.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            DgvPosB.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            DgvPosB.ColumnHeadersVisible = True

            '' ROW HEADER
            DgvPosB.RowHeadersVisible = False

            ' ALTERNATE ROW STYLE
            Dim style As New DataGridViewCellStyle()
            style.BackColor = Color.GreenYellow
            DgvPosB.AlternatingRowsDefaultCellStyle = style
         
            '' PRECIO
            If DgvPosB.Columns.Contains("Price1") Then DgvPosB.Columns("Price1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Price1") Then DgvPosB.Columns("Price1").DefaultCellStyle.Format = "N2"
            If DgvPosB.Columns.Contains("Price2") Then DgvPosB.Columns("Price2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Price2") Then DgvPosB.Columns("Price2").DefaultCellStyle.Format = "N2"
            If DgvPosB.Columns.Contains("Price3") Then DgvPosB.Columns("Price3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Price3") Then DgvPosB.Columns("Price3").DefaultCellStyle.Format = "N2"
            If DgvPosB.Columns.Contains("Price4") Then DgvPosB.Columns("Price4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Price4") Then DgvPosB.Columns("Price4").DefaultCellStyle.Format = "N2"
            If DgvPosB.Columns.Contains("Tax") Then DgvPosB.Columns("Tax").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Tax") Then DgvPosB.Columns("Tax").DefaultCellStyle.Format = "N2"
            '' NUMEROS
            If DgvPosB.Columns.Contains("Class") Then DgvPosB.Columns("Class").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Dept") Then DgvPosB.Columns("Dept").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Call") Then DgvPosB.Columns("Call").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            '' Anchos Par las columnas 
            If DgvPosB.Columns.Contains("UPC") Then DgvPosB.Columns("UPC").Width = 90
            If DgvPosB.Columns.Contains("Nombre Largo") Then DgvPosB.Columns("Nombre Largo").Width = 160
            If DgvPosB.Columns.Contains("Nombre Corto") Then DgvPosB.Columns("Nombre Corto").Width = 90
            If DgvPosB.Columns.Contains("PLU") Then DgvPosB.Columns("PLU").Width = 60
            If DgvPosB.Columns.Contains("Precio") Then DgvPosB.Columns("Precio").Width = 70
            If DgvPosB.Columns.Contains("UPC Alterno") Then DgvPosB.Columns("UPC Alterno").Width = 90
            If DgvPosB.Columns.Contains("Tabla IVA") Then DgvPosB.Columns("Tabla IVA").Width = 22
            If DgvPosB.Columns.Contains("Unidad") Then DgvPosB.Columns("Unidad").Width = 60
            If DgvPosB.Columns.Contains("Departamento") Then DgvPosB.Columns("Departamento").Width = 40
            If DgvPosB.Columns.Contains("InPack") Then DgvPosB.Columns("InPack").Width = 22
            If DgvPosB.Columns.Contains("Units") Then DgvPosB.Columns("Units").Width = 22


            ' The widths for Short, Long, Price1 and Tax, which match the DataTable columns built
            ' above, come after the Spanish-named columns.
            If DgvPosB.Columns.Contains("Short") Then DgvPosB.Columns("Short").Width = 95
            If DgvPosB.Columns.Contains("Long") Then DgvPosB.Columns("Long").Width = 165
            If DgvPosB.Columns.Contains("Price1") Then DgvPosB.Columns("Price1").Width = 70
            If DgvPosB.Columns.Contains("Tax") Then DgvPosB.Columns("Tax").Width = 20

            ' ALINEACION
            If DgvPosB.Columns.Contains("Precio") Then DgvPosB.Columns("Precio").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("UPC") Then DgvPosB.Columns("UPC").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("UPC Alterno") Then DgvPosB.Columns("UPC Alterno").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Price1") Then DgvPosB.Columns("Price1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Tabla IVA") Then DgvPosB.Columns("Tabla IVA").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("InPack") Then DgvPosB.Columns("InPack").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Units") Then DgvPosB.Columns("Units").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("UPC") Then DgvPosB.Columns("UPC").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("UPC Alterno") Then DgvPosB.Columns("UPC Alterno").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If DgvPosB.Columns.Contains("Rec") Then DgvPosB.Columns("Rec").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            '' FORMATO NUMERICO
            If DgvPosB.Columns.Contains("Precio") Then DgvPosB.Columns("Precio").DefaultCellStyle.Format = "N3"
            If DgvPosB.Columns.Contains("Price1") Then DgvPosB.Columns("Price1").DefaultCellStyle.Format = "N2"

            ' Auto-resizing runs after the fixed widths, so when bolarc is set it replaces them
            ' with widths fitted to the displayed cells.
            If bolarc Then DgvPosB.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)


            ' Clears the row that the grid selects by default, so no row is highlighted until the
            ' user picks one.
            DgvPosB.ClearSelection()

        Catch ex As Exception

        End Try
    End Sub

#End Region

#End Region

End Module
