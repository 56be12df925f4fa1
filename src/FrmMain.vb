' Loads two files of fixed-size records, a source and a destination, and shows each file's records
' by category. It then copies chosen categories from the source into the destination. loadFiles
' calls LoadPosSource and LoadPosDest, which split each file into 256-byte records. Each record is
' routed by its leading text to a Carga…aTabla method for display and to a PosR list entry of the
' form "hex,recordNumber". A merge (MoveRecs) first backs up the destination; RemoveOldRecs then
' rewrites the destination's records of each checked category with a zero first byte, and CopyRecs
' writes the source records of those categories starting one past PosR.get1stEmptyRec, each step
' running Sncut2 afterwards. Finally loadFiles reloads both files, and since the PosR lists and
' fields such as strPathDestPosB, posRec and stBackupFile carry data between these steps, a merge
' depends on a prior successful load.
Imports System
Imports System.IO
Imports System.Drawing.Color
Imports System.Text
Imports System.Data
Imports System.Math
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Collections.Generic


''' <summary>
''' The form keeps only paths, flags and counters of its own; the record data lives in PosR's shared
''' arrays, lists and tables, which every load clears and refills.
''' </summary>
Public Class FrmMain
    ''' <summary>
    ''' Folder where Sncut2 places its helper files and which FormClosing cleans; it holds this
    ''' starting value until MoveRecs replaces it with the destination file's folder.
    ''' </summary>
    Dim strPathDestFiles As String = "C:\POS1\"
    ''' <summary>
    ''' Full path of the destination file, set by MoveRecs and opened by DeleteRecs, MergeRecs and
    ''' PosR.get1stEmptyRec.
    ''' </summary>
    Dim strPathDestPosB As String
    ''' <summary>
    ''' Set by DeleteRecs once it gets through its loop; RemoveOldRecs runs Sncut2 only when it is
    ''' True.
    ''' </summary>
    Dim bolDeletedRec As Boolean = False
    ''' <summary>
    ''' Same role for MergeRecs and CopyRecs.
    ''' </summary>
    Dim bolMergeRec As Boolean = False
    ''' <summary>
    ''' Totals across the six lists of each side, terminal parameter records included, shown in the
    ''' record count labels.
    ''' </summary>
    Dim intCountSrc As Integer
    Dim intCountDes As Integer
    ''' <summary>
    ''' Timestamp text that names the backup folder of one merge.
    ''' </summary>
    Dim dtn As String
    ''' <summary>
    ''' Next 1-based record number MergeRecs writes to; CopyRecs seeds it once and each MergeRecs
    ''' call continues where the previous one stopped.
    ''' </summary>
    Dim posRec As Integer = 0
    ''' <summary>
    ''' Messages that loadFiles hands to the error providers after a failed load; each load clears
    ''' its own before starting.
    ''' </summary>
    Dim stErrProvSource As String
    Dim stErrProvDest As String
    ''' <summary>
    ''' Backup folder of the current merge and the destination's bare file name; the file name is
    ''' also what Sncut2 receives.
    ''' </summary>
    Dim stBackupDir As String
    Dim stBackupFile As String


    ''' <summary>
    ''' The embedded helper files are extracted first, so Sncut2 and BtnPOSR_Click can find them in
    ''' the current directory later.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        getResources()

        ' Default paths for the two files; the user can edit them before pressing load.
        TxbPosSource.Text = "C:\POS\POS-B"
        TxbPosDest.Text = "C:\POS2\POS-B"

        ' Merging stays off until loadFiles has loaded the source successfully.
        BtnMerge.Enabled = False


    End Sub

    ''' <summary>
    ''' Removes the helper files from both the current directory and the last destination folder;
    ''' each delete has its own empty handler so one missing or locked file does not stop the rest.
    ''' </summary>
    Private Sub FrmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            File.Delete(CurDir() + "\SNC.cmd")
        Catch ex As Exception
        End Try
        Try
            File.Delete(CurDir() + "\SNCd")
        Catch ex As Exception
        End Try
        Try
            File.Delete(CurDir() + "\SNCUT2.exe")
        Catch ex As Exception
        End Try


        Try
            File.Delete(strPathDestFiles + "\SNC.cmd")
        Catch ex As Exception
        End Try
        Try
            File.Delete(strPathDestFiles + "\SNCd")
        Catch ex As Exception
        End Try
        Try
            File.Delete(strPathDestFiles + "\SNCUT2.exe")
        Catch ex As Exception
        End Try
        Try
            File.Delete(strPathDestFiles + "\LeePOSRHex.exe")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only if the whole parse finished, leaving the reason in stErrProvSource
    ''' otherwise. All lists, the grid and the checked list are cleared first, so a failed load
    ''' leaves the source side empty or partial rather than showing the previous file.
    ''' </summary>
    Public Function LoadPosSource(ByVal strPOS As String) As Boolean
        Dim bolSuccess As Boolean = False

        PosR.lstSrcPlus.Clear()
        PosR.lstSrcEmps.Clear()
        PosR.lstSrcTabs.Clear()
        PosR.lstSrcSKU.Clear()
        PosR.lstSrcHAGF.Clear()
        PosR.lstSrcTermNums.Clear()
        PosR.lstSrcTerm.Clear()

        DGVSourcePlus.DataSource = Nothing
        ChkListSource.Items.Clear()

        ErrorProvSource.Clear()
        stErrProvSource = String.Empty

        ' A missing file is reported through the same message field as a parse failure.
        If File.Exists(strPOS) Then
            Try
                ' Each byte becomes two uppercase hex digits, so a 256-byte record is 512
                ' characters; for example bytes 0x0A and 0xFF give "0AFF".
                Dim strPOSHex As String = String.Join("", File.ReadAllBytes(strPOS).Select(Function(b) b.ToString("X2")).ToArray())

                Dim stRecSize As Integer = 512
                Dim counti As Integer

                ' The upper bound is (length - 1) \ 512: a 1024-byte file gives 2048 characters,
                ' 2047 \ 512 = 3, so four slots with indices 0 to 3.
                ReDim PosR.POSRSourceArray((Len(strPOSHex) - 1) \ stRecSize)

                ' ctPos runs 1, 513, 1025 and so on while Substring is 0-based, hence ctPos - 1.
                For ctPos As Integer = 1 To Len(strPOSHex) Step stRecSize
                    PosR.POSRSourceArray(counti) = strPOSHex.Substring(ctPos - 1, stRecSize)
                    counti += 1
                Next


                ' Must run before the loop, because the Carga methods add rows to PosR's source
                ' tables.
                PosR.PrepSourceDataTables()

                ' ctRec + 1 is the record's 1-based number, the same numbering FilePut uses with
                ' 256-byte records in DeleteRecs and MergeRecs, so the number stored after the
                ' comma points straight back at this record in the file.
                For ctRec As Integer = 0 To PosR.POSRSourceArray.Length - 1

                    ' Prefixes are compared as PosR.StrToHex output against the record's hex text;
                    ' because of the ElseIf chain a record lands only in the first category that
                    ' matches.
                    If PosR.POSRSourceArray(ctRec).StartsWith(PosR.StrToHex("18")) Then
                        CargaSourcePLUaTabla(PosR.POSRSourceArray(ctRec), ctRec + 1)
                        PosR.lstSrcPlus.Add(PosR.POSRSourceArray(ctRec) + "," + CStr(ctRec + 1))
                    ElseIf PosR.POSRSourceArray(ctRec).StartsWith(PosR.StrToHex("19")) Then
                        CargaSourceEmpaTabla(PosR.POSRSourceArray(ctRec), ctRec + 1)
                        PosR.lstSrcEmps.Add(PosR.POSRSourceArray(ctRec) + "," + CStr(ctRec + 1))
                    ElseIf PosR.POSRSourceArray(ctRec).StartsWith(PosR.StrToHex("14")) Then
                        CargaSourceTabaTabla(PosR.POSRSourceArray(ctRec), ctRec + 1)
                        PosR.lstSrcTabs.Add(PosR.POSRSourceArray(ctRec) + "," + CStr(ctRec + 1))
                    ElseIf PosR.POSRSourceArray(ctRec).StartsWith(PosR.StrToHex("12")) Then
                        CargaSourceSKUaTabla(PosR.POSRSourceArray(ctRec), ctRec + 1)
                        PosR.lstSrcSKU.Add(PosR.POSRSourceArray(ctRec) + "," + CStr(ctRec + 1))
                    ElseIf PosR.POSRSourceArray(ctRec).StartsWith(PosR.StrToHex("16")) Then
                        CargaSourceHAGCaTabla(PosR.POSRSourceArray(ctRec), ctRec + 1)
                        PosR.lstSrcHAGF.Add(PosR.POSRSourceArray(ctRec) + "," + CStr(ctRec + 1))

                    ElseIf PosR.POSRSourceArray(ctRec).StartsWith(PosR.StrToHex("17")) Then
                        ' Records with the 17000 or 17991 prefix go into no list, table or count.
                        If Not PosR.POSRSourceArray(ctRec).StartsWith(PosR.StrToHex("17000")) _
                            AndAlso _
                            Not PosR.POSRSourceArray(ctRec).StartsWith(PosR.StrToHex("17991")) _
                            Then

                            CargaSourceTermaTabla(PosR.POSRSourceArray(ctRec), ctRec + 1)
                            PosR.lstSrcTerm.Add(PosR.POSRSourceArray(ctRec) + "," + CStr(ctRec + 1))
                            ' Keeps the text decoded from hex characters 4 to 9, the record's
                            ' third to fifth bytes, as the terminal number used below to find its
                            ' parameter records.
                            PosR.lstSrcTermNums.Add(PosR.HexToStr(PosR.POSRSourceArray(ctRec).Substring(4, 6)))

                        End If
                    ElseIf PosR.POSRSourceArray(ctRec).StartsWith(PosR.StrToHex("001600")) Then
                        ' Shows the text decoded from hex characters 44 to 91 (24 bytes); if
                        ' several records carry this prefix, the last one read wins.
                        TxbPosSourceInfo.Text = PosR.HexToStr(PosR.POSRSourceArray(ctRec).Substring(44, 48))
                    End If
                Next

                ' For each terminal number, parameter records 02, 04, 06, 07 and 08 are looked up
                ' by a prefix made of "0016", the two digits, eight spaces and the last two
                ' characters of the number; terminal "012" uses "12". Found records join
                ' lstSrcTerm with their record numbers, so they are deleted and copied with the
                ' terminals but never appear in the terminal grid.
                If PosR.lstSrcTermNums.Count > 0 Then

                    Dim posTerm As Integer = 0
                    Dim strParamRec As String = String.Empty

                    ' A terminal with no matching parameter record simply adds nothing; each of
                    ' the five lookups is independent.
                    For Each item As String In PosR.lstSrcTermNums
                        '001 6 02 Read Terminal Parameter 1

                        strParamRec = PosR.StrToHex("001602        " + item.Substring(1, 2))

                        ' Array.Find returns Nothing when no record matches, which the test below
                        ' relies on; FindIndex then recovers the matching record's position to
                        ' build its record number.
                        strParamRec = Array.Find(PosR.POSRSourceArray, Function(s) s.StartsWith(strParamRec))

                        If Not strParamRec Is Nothing Then

                            posTerm = Array.FindIndex(PosR.POSRSourceArray, Function(s) s = strParamRec)
                            PosR.lstSrcTerm.Add(strParamRec + "," + CStr(posTerm + 1))

                        End If

                        '001 6 04 Read Terminal Parameter 3

                        strParamRec = PosR.StrToHex("001604        " + item.Substring(1, 2))

                        strParamRec = Array.Find(PosR.POSRSourceArray, Function(s) s.StartsWith(strParamRec))

                        If Not strParamRec Is Nothing Then

                            posTerm = Array.FindIndex(PosR.POSRSourceArray, Function(s) s = strParamRec)
                            PosR.lstSrcTerm.Add(strParamRec + "," + CStr(posTerm + 1))

                        End If

                        '001 6 06 Read Terminal Paramater 5

                        strParamRec = PosR.StrToHex("001606        " + item.Substring(1, 2))

                        strParamRec = Array.Find(PosR.POSRSourceArray, Function(s) s.StartsWith(strParamRec))

                        If Not strParamRec Is Nothing Then

                            posTerm = Array.FindIndex(PosR.POSRSourceArray, Function(s) s = strParamRec)
                            PosR.lstSrcTerm.Add(strParamRec + "," + CStr(posTerm + 1))

                        End If

                        '001 6 07 Read Terminal Parameter 6

                        strParamRec = PosR.StrToHex("001607        " + item.Substring(1, 2))

                        strParamRec = Array.Find(PosR.POSRSourceArray, Function(s) s.StartsWith(strParamRec))

                        If Not strParamRec Is Nothing Then

                            posTerm = Array.FindIndex(PosR.POSRSourceArray, Function(s) s = strParamRec)
                            PosR.lstSrcTerm.Add(strParamRec + "," + CStr(posTerm + 1))

                        End If

                        '001 6 08 Read Terminal Parameter 7

                        strParamRec = PosR.StrToHex("001608        " + item.Substring(1, 2))

                        strParamRec = Array.Find(PosR.POSRSourceArray, Function(s) s.StartsWith(strParamRec))

                        If Not strParamRec Is Nothing Then

                            posTerm = Array.FindIndex(PosR.POSRSourceArray, Function(s) s = strParamRec)
                            PosR.lstSrcTerm.Add(strParamRec + "," + CStr(posTerm + 1))

                        End If




                    Next
                End If



                ' Labels start with the words that the selection handlers, RemoveOldRecs and
                ' CopyRecs test with StartsWith, so changing a prefix changes their behaviour. The
                ' order of these additions also fixes the order of CheckedItems, and so the order
                ' in which categories are deleted and appended: SKUs, Tableros, Clientes,
                ' Terminales, PLUs, Empleados.
                If PosR.lstSrcSKU.Count > 0 Then
                    ChkListSource.Items.Add("SKUs - " + CStr(PosR.lstSrcSKU.Count) + " Registros")
                End If
                If PosR.lstSrcTabs.Count > 0 Then
                    ChkListSource.Items.Add("Tableros - " + CStr(PosR.lstSrcTabs.Count) + " Registros")
                End If
                If PosR.lstSrcHAGF.Count > 0 Then
                    ChkListSource.Items.Add("Clientes/GiftCards - " + CStr(PosR.lstSrcHAGF.Count) + " Registros")
                End If
                If PosR.lstSrcTerm.Count > 0 Then
                    ChkListSource.Items.Add("Terminales - " + CStr(PosR.lstSrcTerm.Count) + " Registros")
                End If
                If PosR.lstSrcPlus.Count > 0 Then
                    ChkListSource.Items.Add("PLUs - " + CStr(PosR.lstSrcPlus.Count) + " Registros")
                End If
                If PosR.lstSrcEmps.Count > 0 Then
                    ChkListSource.Items.Add("Empleados - " + CStr(PosR.lstSrcEmps.Count) + " Registros")
                End If

                ' Counts list entries, not grid rows: employee and Tableros records skipped by the
                ' Carga methods, and terminal parameter records, are still counted.
                intCountSrc = PosR.lstSrcEmps.Count + PosR.lstSrcHAGF.Count + PosR.lstSrcPlus.Count + PosR.lstSrcSKU.Count + PosR.lstSrcTabs.Count + PosR.lstSrcTerm.Count
                ' "##,##0" adds group separators and keeps at least one digit, so 1234 shows as
                ' "1,234" and 0 as "0".
                LblSrcRecCount.Text = intCountSrc.ToString("##,##0")

                bolSuccess = True

            Catch ex As Exception
                ' Any exception ends the load here; entries added before it stay in the lists, but
                ' the caller sees False.
                bolSuccess = False
                stErrProvSource = ex.Message
            End Try
        Else
            stErrProvSource = "Archivo no Encontrado!"
            bolSuccess = False
        End If

        Return bolSuccess

    End Function

    ''' <summary>
    ''' Mirrors LoadPosSource for the destination file, filling POSRDestinArray, the lstDes lists
    ''' and the dtPOSDest tables. DeleteRecs later overwrites records at the numbers stored in these
    ''' lists, so they must come from a load of the file as it is now.
    ''' </summary>
    Public Function LoadPosDest(ByVal strPOS As String) As Boolean
        Dim bolSuccess As Boolean = False

        PosR.lstDesPlus.Clear()
        PosR.lstDesEmps.Clear()
        PosR.lstDesTabs.Clear()
        PosR.lstDesSKU.Clear()
        PosR.lstDesHAGF.Clear()
        PosR.lstDesTermNums.Clear()
        PosR.lstDesTerm.Clear()


        DGVDestPlus.DataSource = Nothing
        ChkListDest.Items.Clear()

        ErrorProvDest.Clear()
        stErrProvDest = String.Empty

        If File.Exists(strPOS) Then
            Try

                Dim strPOSHex As String = String.Join("", File.ReadAllBytes(strPOS).Select(Function(b) b.ToString("X2")).ToArray())

                Dim stRecSize As Integer = 512
                Dim counti As Integer

                ' Same 512-character split as the source, with the same sizing rule.
                ReDim PosR.POSRDestinArray((Len(strPOSHex) - 1) \ stRecSize)

                For ctPos As Integer = 1 To Len(strPOSHex) Step stRecSize
                    PosR.POSRDestinArray(counti) = strPOSHex.Substring(ctPos - 1, stRecSize)
                    counti += 1
                Next

                PosR.PrepDestDataTables()


                ' Routing, filters and 1-based record numbering match the source loop exactly.
                For ctRec As Integer = 0 To PosR.POSRDestinArray.Length - 1


                    If PosR.POSRDestinArray(ctRec).StartsWith(PosR.StrToHex("18")) Then

                        CargaDestPLUaTabla(PosR.POSRDestinArray(ctRec), ctRec + 1)
                        PosR.lstDesPlus.Add(PosR.POSRDestinArray(ctRec) + "," + CStr(ctRec + 1))

                    ElseIf PosR.POSRDestinArray(ctRec).StartsWith(PosR.StrToHex("19")) Then

                        CargaDestEmpaTabla(PosR.POSRDestinArray(ctRec), ctRec + 1)
                        PosR.lstDesEmps.Add(PosR.POSRDestinArray(ctRec) + "," + CStr(ctRec + 1))

                    ElseIf PosR.POSRDestinArray(ctRec).StartsWith(PosR.StrToHex("14")) Then

                        CargaDestTabaTabla(PosR.POSRDestinArray(ctRec), ctRec + 1)
                        PosR.lstDesTabs.Add(PosR.POSRDestinArray(ctRec) + "," + CStr(ctRec + 1))

                    ElseIf PosR.POSRDestinArray(ctRec).StartsWith(PosR.StrToHex("12")) Then

                        CargaDestSKUaTabla(PosR.POSRDestinArray(ctRec), ctRec + 1)
                        PosR.lstDesSKU.Add(PosR.POSRDestinArray(ctRec) + "," + CStr(ctRec + 1))

                    ElseIf PosR.POSRDestinArray(ctRec).StartsWith(PosR.StrToHex("16")) Then

                        CargaDestHAGCaTabla(PosR.POSRDestinArray(ctRec), ctRec + 1)
                        PosR.lstDesHAGF.Add(PosR.POSRDestinArray(ctRec) + "," + CStr(ctRec + 1))

                    ElseIf PosR.POSRDestinArray(ctRec).StartsWith(PosR.StrToHex("17")) Then

                        If Not PosR.POSRDestinArray(ctRec).StartsWith(PosR.StrToHex("17000")) _
                            AndAlso _
                            Not PosR.POSRDestinArray(ctRec).StartsWith(PosR.StrToHex("17991")) _
                            Then

                            CargaDestTermaTabla(PosR.POSRDestinArray(ctRec), ctRec + 1)
                            PosR.lstDesTerm.Add(PosR.POSRDestinArray(ctRec) + "," + CStr(ctRec + 1))

                            PosR.lstDesTermNums.Add(PosR.HexToStr(PosR.POSRDestinArray(ctRec).Substring(4, 6)))
                        End If

                    ElseIf PosR.POSRDestinArray(ctRec).StartsWith(PosR.StrToHex("001600")) Then


                        TxbPosDestInfo.Text = PosR.HexToStr(PosR.POSRDestinArray(ctRec).Substring(44, 48))


                    End If
                Next

                ' Same parameter-record lookup as the source, so a destination terminal's
                ' parameter records are removed together with it.
                If PosR.lstDesTermNums.Count > 0 Then

                    Dim posTerm As Integer = 0
                    Dim strParamRec As String = String.Empty


                    For Each item As String In PosR.lstDesTermNums

                        '001 6 02 Read Terminal Parameter 1

                        strParamRec = PosR.StrToHex("001602        " + item.Substring(1, 2))

                        strParamRec = Array.Find(PosR.POSRDestinArray, Function(s) s.StartsWith(strParamRec))

                        If Not strParamRec Is Nothing Then

                            posTerm = Array.FindIndex(PosR.POSRDestinArray, Function(s) s = strParamRec)
                            PosR.lstDesTerm.Add(strParamRec + "," + CStr(posTerm + 1))

                        End If

                        '001 6 04 Read Terminal Parameter 3

                        strParamRec = PosR.StrToHex("001604        " + item.Substring(1, 2))

                        strParamRec = Array.Find(PosR.POSRDestinArray, Function(s) s.StartsWith(strParamRec))

                        If Not strParamRec Is Nothing Then

                            posTerm = Array.FindIndex(PosR.POSRDestinArray, Function(s) s = strParamRec)
                            PosR.lstDesTerm.Add(strParamRec + "," + CStr(posTerm + 1))

                        End If

                        '001 6 06 Read Terminal Paramater 5

                        strParamRec = PosR.StrToHex("001606        " + item.Substring(1, 2))

                        strParamRec = Array.Find(PosR.POSRDestinArray, Function(s) s.StartsWith(strParamRec))

                        If Not strParamRec Is Nothing Then

                            posTerm = Array.FindIndex(PosR.POSRDestinArray, Function(s) s = strParamRec)
                            PosR.lstDesTerm.Add(strParamRec + "," + CStr(posTerm + 1))

                        End If

                        '001 6 07 Read Terminal Parameter 6

                        strParamRec = PosR.StrToHex("001607        " + item.Substring(1, 2))

                        strParamRec = Array.Find(PosR.POSRDestinArray, Function(s) s.StartsWith(strParamRec))

                        If Not strParamRec Is Nothing Then

                            posTerm = Array.FindIndex(PosR.POSRDestinArray, Function(s) s = strParamRec)
                            PosR.lstDesTerm.Add(strParamRec + "," + CStr(posTerm + 1))

                        End If

                        '001 6 08 Read Terminal Parameter 7

                        strParamRec = PosR.StrToHex("001608        " + item.Substring(1, 2))

                        strParamRec = Array.Find(PosR.POSRDestinArray, Function(s) s.StartsWith(strParamRec))

                        If Not strParamRec Is Nothing Then

                            posTerm = Array.FindIndex(PosR.POSRDestinArray, Function(s) s = strParamRec)
                            PosR.lstDesTerm.Add(strParamRec + "," + CStr(posTerm + 1))

                        End If


                    Next
                End If


                ' These labels are only displayed; the merge reads its categories from the source
                ' checklist.
                If PosR.lstDesSKU.Count > 0 Then
                    ChkListDest.Items.Add("SKUs - " + CStr(PosR.lstDesSKU.Count) + " Registros")
                End If
                If PosR.lstDesTabs.Count > 0 Then
                    ChkListDest.Items.Add("Tableros - " + CStr(PosR.lstDesTabs.Count) + " Registros")
                End If
                If PosR.lstDesHAGF.Count > 0 Then
                    ChkListDest.Items.Add("Clientes/GiftCards - " + CStr(PosR.lstDesHAGF.Count) + " Registros")
                End If
                If PosR.lstDesTerm.Count > 0 Then
                    ChkListDest.Items.Add("Terminales - " + CStr(PosR.lstDesTerm.Count) + " Registros")
                End If
                If PosR.lstDesPlus.Count > 0 Then
                    ChkListDest.Items.Add("PLUs - " + CStr(PosR.lstDesPlus.Count) + " Registros")
                End If
                If PosR.lstDesEmps.Count > 0 Then
                    ChkListDest.Items.Add("Empleados - " + CStr(PosR.lstDesEmps.Count) + " Registros")
                End If

                ' Counted the same way as intCountSrc.
                intCountDes = PosR.lstDesEmps.Count + PosR.lstDesHAGF.Count + PosR.lstDesPlus.Count + PosR.lstDesSKU.Count + PosR.lstDesTabs.Count + PosR.lstDesTerm.Count
                LblDesRecCount.Text = intCountDes.ToString("##,##0")

                bolSuccess = True

            Catch ex As Exception
                bolSuccess = False
                stErrProvDest = ex.Message
            End Try

        Else
            stErrProvDest = "Archivo no Encontrado!"
            bolSuccess = False
        End If

        Return bolSuccess

    End Function

    Private Sub BtnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLoad.Click
        loadFiles()
    End Sub

    ''' <summary>
    ''' Merging is enabled only if both loads succeed.
    ''' </summary>
    Sub loadFiles()

        ' Each failed load shows its stored message beside its own path box. The destination is
        ' loaded even when the source failed, so both sides always reflect the paths currently
        ' typed.
        If Not LoadPosSource(TxbPosSource.Text) Then
            ErrorProvSource.SetError(TxbPosSource, stErrProvSource)
            BtnMerge.Enabled = False
        Else
            BtnMerge.Enabled = True
        End If

        If Not LoadPosDest(TxbPosDest.Text) Then
            ErrorProvDest.SetError(TxbPosDest, stErrProvDest)
            BtnMerge.Enabled = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Binds a sorted copy of the table: DefaultView.ToTable returns a new table in the view's
    ''' order, so the grid shows rows by the first column ascending while the PosR table keeps its
    ''' insertion order.
    ''' </summary>
    Public Sub LoadSourceDGV(ByVal dt As DataTable, ByVal dgv As DataGridView)

        DGVSourcePlus.DataSource = Nothing

        ' Tables without rows are bound as they are, unsorted.
        If dt.Rows.Count > 0 Then
            dt.DefaultView.Sort = dt.Columns(0).ColumnName + " ASC"
            dt = dt.DefaultView.ToTable
        End If

        ' Formatting goes to dgv while binding goes to DGVSourcePlus; every caller passes
        ' DGVSourcePlus, so both refer to the same grid.
        PosR.FormatoDataGridView(dgv, False, True)
        DGVSourcePlus.DataSource = dt
        PosR.FormatoDataGridView(dgv, True, True)

    End Sub
    ''' <summary>
    ''' Destination twin of LoadSourceDGV, binding DGVDestPlus.
    ''' </summary>
    Public Sub LoadDestDGV(ByVal dt As DataTable, ByVal dgv As DataGridView)

        DGVDestPlus.DataSource = Nothing

        If dt.Rows.Count > 0 Then
            dt.DefaultView.Sort = dt.Columns(0).ColumnName + " ASC"
            dt = dt.DefaultView.ToTable
        End If

        PosR.FormatoDataGridView(dgv, False, True)
        DGVDestPlus.DataSource = dt
        PosR.FormatoDataGridView(dgv, True, True)

    End Sub

    ''' <summary>
    ''' Each field is read from the hex text by PosR.LeerPOStringHex at the given position and
    ''' length and decoded with HexToStr; rec is the 1-based record number. A failure shows a
    ''' message box and skips just this row, so the load carries on.
    ''' </summary>
    Public Sub CargaSourcePLUaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim plu As Data.DataRow = PosR.dtPOSSourcePlus.NewRow
            plu.Item("PLU") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 5))
            plu.Item("Short") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 47, 8))
            plu.Item("Long") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 23, 24))
            plu.Item("Rec") = rec
            PosR.dtPOSSourcePlus.Rows.Add(plu)
        Catch ex As Exception
            MsgBox("CargaSrcPLUaTabla - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Records whose field at position 19, length 4 reads "0002" or "0003" get no row, yet
    ''' LoadPosSource still adds them to lstSrcEmps, so they are still deleted and copied with the
    ''' other employee records.
    ''' </summary>
    Public Sub CargaSourceEmpaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim cargue As String = PosR.HexToStr(PosR.LeerPOStringHex(strP, 19, 4))
            If cargue = "0002" Or cargue = "0003" Then
                Exit Sub
            End If
            Dim emp As Data.DataRow = PosR.dtPOSSourceEmp.NewRow
            emp.Item("Emp") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 4))
            emp.Item("Short") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 47, 12))
            emp.Item("Long") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 23, 24))
            emp.Item("Rec") = rec
            PosR.dtPOSSourceEmp.Rows.Add(emp)
        Catch ex As Exception
            MsgBox("CargaSrcEmpaTabla - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Records whose one-character field at position 12 is "2" or "4" get no row but stay in
    ''' lstSrcTabs for the merge.
    ''' </summary>
    Public Sub CargaSourceTabaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim cargue As String = PosR.HexToStr(PosR.LeerPOStringHex(strP, 12, 1))
            If cargue = "2" Or cargue = "4" Then
                Exit Sub
            End If
            Dim tab As Data.DataRow = PosR.dtPOSSourceTab.NewRow
            tab.Item("Tab") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 5))
            tab.Item("Rec") = rec
            PosR.dtPOSSourceTab.Rows.Add(tab)
        Catch ex As Exception
            MsgBox("CargaSrcTabaTabla - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only the UPC field and the record number are kept for display.
    ''' </summary>
    Public Sub CargaSourceSKUaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim sku As Data.DataRow = PosR.dtPOSSourceSKUs.NewRow
            sku.Item("UPC") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 12))
            sku.Item("Rec") = rec
            PosR.dtPOSSourceSKUs.Rows.Add(sku)
        Catch ex As Exception
            MsgBox("CargaSrcSKUaTabla - " + ex.Message)
        End Try
    End Sub
    Public Sub CargaSourceHAGCaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim cli As Data.DataRow = PosR.dtPOSSourceHAGC.NewRow
            cli.Item("Cli") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 4))
            cli.Item("Rec") = rec
            PosR.dtPOSSourceHAGC.Rows.Add(cli)
        Catch ex As Exception
            MsgBox("CargaSrcHAGCaTabla - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only non-excluded terminal records reach this method; their parameter records are never
    ''' added to the table.
    ''' </summary>
    Public Sub CargaSourceTermaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim term As Data.DataRow = PosR.dtPOSSourceTerm.NewRow
            term.Item("Term") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 4))
            term.Item("Name") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 47, 12))
            term.Item("Rec") = rec
            PosR.dtPOSSourceTerm.Rows.Add(term)
        Catch ex As Exception
            MsgBox("CargaSrcTermaTabla - " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The Dest methods repeat the Source ones field for field, writing to PosR's dtPOSDest tables,
    ''' so a change in record layout has to be made in both sets.
    ''' </summary>
    Public Sub CargaDestPLUaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim plu As Data.DataRow = PosR.dtPOSDestPlus.NewRow
            plu.Item("PLU") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 5))
            plu.Item("Short") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 47, 8))
            plu.Item("Long") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 23, 24))
            plu.Item("Rec") = rec
            PosR.dtPOSDestPlus.Rows.Add(plu)
        Catch ex As Exception
            MsgBox("CargaDestPLUaTabla - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same employee filter as the source side.
    ''' </summary>
    Public Sub CargaDestEmpaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim cargue As String = PosR.HexToStr(PosR.LeerPOStringHex(strP, 19, 4))
            If cargue = "0002" Or cargue = "0003" Then
                Exit Sub
            End If
            Dim emp As Data.DataRow = PosR.dtPOSDestEmp.NewRow
            emp.Item("Emp") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 4))
            emp.Item("Short") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 47, 12))
            emp.Item("Long") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 23, 24))
            emp.Item("Rec") = rec
            PosR.dtPOSDestEmp.Rows.Add(emp)
        Catch ex As Exception
            MsgBox("CargaDestEmpaTabla - " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same Tableros filter as the source side.
    ''' </summary>
    Public Sub CargaDestTabaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim cargue As String = PosR.HexToStr(PosR.LeerPOStringHex(strP, 12, 1))
            If cargue = "2" Or cargue = "4" Then
                Exit Sub
            End If
            Dim tab As Data.DataRow = PosR.dtPOSDestTab.NewRow
            tab.Item("Tab") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 5))
            tab.Item("Rec") = rec
            PosR.dtPOSDestTab.Rows.Add(tab)
        Catch ex As Exception
            MsgBox("CargaDestTabaTabla - " + ex.Message)
        End Try
    End Sub
    Public Sub CargaDestSKUaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim sku As Data.DataRow = PosR.dtPOSDestSKUs.NewRow
            sku.Item("UPC") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 12))
            sku.Item("Rec") = rec
            PosR.dtPOSDestSKUs.Rows.Add(sku)
        Catch ex As Exception
            MsgBox("CargaDestSKUaTabla - " + ex.Message)
        End Try
    End Sub
    Public Sub CargaDestHAGCaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim cli As Data.DataRow = PosR.dtPOSDestHAGC.NewRow
            cli.Item("Cli") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 4))
            cli.Item("Rec") = rec
            PosR.dtPOSDestHAGC.Rows.Add(cli)
        Catch ex As Exception
            MsgBox("CargaDestHAGCaTabla - " + ex.Message)
        End Try
    End Sub
    Public Sub CargaDestTermaTabla(ByVal strP As String, ByVal rec As String)
        Try
            Dim term As Data.DataRow = PosR.dtPOSDestTerm.NewRow
            term.Item("Term") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 3, 4))
            term.Item("Name") = PosR.HexToStr(PosR.LeerPOStringHex(strP, 47, 12))
            term.Item("Rec") = rec
            PosR.dtPOSDestTerm.Rows.Add(term)
        Catch ex As Exception
            MsgBox("CargaDestTermaTabla - " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The grid is chosen by the label prefix written in LoadPosSource. Any other label, or none,
    ''' clears the grid.
    ''' </summary>
    Private Sub ChkListSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkListSource.SelectedIndexChanged
        ' If(SelectedItem, "") supplies an empty string when nothing is selected, so ToString is
        ' never called on Nothing.
        Dim sl As String = If(ChkListSource.SelectedItem, "").ToString


        ' Select Case True runs the first Case whose StartsWith test is True.
        Select Case True
            Case sl.StartsWith("PLU")
                LoadSourceDGV(PosR.dtPOSSourcePlus, DGVSourcePlus)
            Case sl.StartsWith("SKU")
                LoadSourceDGV(PosR.dtPOSSourceSKUs, DGVSourcePlus)
            Case sl.StartsWith("Tableros")
                LoadSourceDGV(PosR.dtPOSSourceTab, DGVSourcePlus)
            Case sl.StartsWith("Empleados")
                LoadSourceDGV(PosR.dtPOSSourceEmp, DGVSourcePlus)
            Case sl.StartsWith("Clientes")
                LoadSourceDGV(PosR.dtPOSSourceHAGC, DGVSourcePlus)
            Case sl.StartsWith("Terminales")
                LoadSourceDGV(PosR.dtPOSSourceTerm, DGVSourcePlus)
            Case Else
                DGVSourcePlus.DataSource = Nothing
        End Select

    End Sub

    Private Sub ChkListDest_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkListDest.SelectedIndexChanged

        ' Same lookup for the destination grid, fed from the dtPOSDest tables.
        Dim sl As String = If(ChkListDest.SelectedItem, "").ToString

        Select Case True
            Case sl.StartsWith("PLU")
                LoadDestDGV(PosR.dtPOSDestPlus, DGVDestPlus)
            Case sl.StartsWith("SKU")
                LoadDestDGV(PosR.dtPOSDestSKUs, DGVDestPlus)
            Case sl.StartsWith("Tableros")
                LoadDestDGV(PosR.dtPOSDestTab, DGVDestPlus)
            Case sl.StartsWith("Empleados")
                LoadDestDGV(PosR.dtPOSDestEmp, DGVDestPlus)
            Case sl.StartsWith("Clientes")
                LoadDestDGV(PosR.dtPOSDestHAGC, DGVDestPlus)
            Case sl.StartsWith("Terminales")
                LoadDestDGV(PosR.dtPOSDestTerm, DGVDestPlus)
            Case Else
                DGVDestPlus.DataSource = Nothing
        End Select
    End Sub

    'Se copia el archivo destino a la carpeta backup y se le crea una copia con .xxx antes de iniciar cualquier proceso.
    Private Sub BtnMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMerge.Click
        'Fail Safe
        MoveRecs()

    End Sub

    ''' <summary>
    ''' The two backups must succeed before any record is touched. Deletion runs before appending,
    ''' so CopyRecs looks for the first empty record only after RemoveOldRecs and its Sncut2 pass.
    ''' loadFiles reloads both files at the end because the record numbers held in the lists no
    ''' longer describe the changed file.
    ''' </summary>
    Public Sub MoveRecs()

        dtn = Date.Now.ToString("yyyy_MM_dd_HH_mm_ss")
        ' The backup folder sits next to the destination file and is named by the
        ' yyyy_MM_dd_HH_mm_ss timestamp, so each merge gets its own folder unless two start within
        ' the same second.
        stBackupDir = System.IO.Path.GetDirectoryName(TxbPosDest.Text) + "\" + dtn
        stBackupFile = System.IO.Path.GetFileName(TxbPosDest.Text)

        System.IO.Directory.CreateDirectory(stBackupDir)

        strPathDestPosB = TxbPosDest.Text
        ' From here on Sncut2 and FormClosing work in the destination's folder.
        strPathDestFiles = System.IO.Path.GetDirectoryName(TxbPosDest.Text)

        'Fail Safe
        Try
            ' The copy overwrites any earlier backup of the same name; a failure stops the merge
            ' with a message before anything is changed.
            File.Copy(TxbPosDest.Text, stBackupDir + "\" + stBackupFile, True)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        'Fail Safe, se crea una copia del archivo original que sncut2 no borra y que podemos utilizar para entrar a mirar 
        'que funciono y que no, y redefinir un nuevo orden de carga
        Try
            ' The companion file named with .xxx appended must also exist and copy, or the merge
            ' stops here as well.
            File.Copy(TxbPosDest.Text + ".xxx", stBackupDir + "\" + stBackupFile + ".xxx", True)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' Uses the destination record numbers from the last load, which is why the merge button
        ' depends on a successful load.
        RemoveOldRecs()

        CopyRecs()

        ' Refreshes lists, grids and counts, and re-evaluates whether merging stays enabled.
        loadFiles()


    End Sub


    'Recorre la lista de items en la seleccion de items a migrar y envia los items con sus respectivos datos a 
    'cada uno de los procedimientos que los recibira.
    Public Sub RemoveOldRecs()

        ' Reset so a flag left from an earlier merge cannot trigger Sncut2.
        bolDeletedRec = False

        ' Categories come from the source checklist, but the records removed are the destination's
        ' records of the same category, so a checked category is replaced rather than added to.
        ' The short prefixes Tab, Emp, Cli and Term match the full labels written by
        ' LoadPosSource.
        For Each item In ChkListSource.CheckedItems
            Select Case True
                Case item.ToString.StartsWith("PLU")
                    'Remover Recs listDestinPlus
                    DeleteRecs(PosR.lstDesPlus)

                Case item.ToString.StartsWith("SKU")
                    'Remover Recs listDestinUPC
                    DeleteRecs(PosR.lstDesSKU)

                Case item.ToString.StartsWith("Tab")
                    'Remover Recs listDestinTabls
                    DeleteRecs(PosR.lstDesTabs)

                Case item.ToString.StartsWith("Emp")
                    'Remover Recs listDestinEmpla
                    DeleteRecs(PosR.lstDesEmps)

                Case item.ToString.StartsWith("Cli")
                    'Remover Recs listDestinHAGCrt
                    DeleteRecs(PosR.lstDesHAGF)

                Case item.ToString.StartsWith("Term")
                    'Remover Recs listDestinTerm 
                    DeleteRecs(PosR.lstDesTerm)
            End Select
        Next

        ' Sncut2 runs at most once, after all categories, and only if some DeleteRecs call got
        ' through its loop.
        If bolDeletedRec Then
            Sncut2(stBackupFile)
        End If

    End Sub


    ''' <summary>
    ''' Opens the destination as 256-byte random-access records, matching the 512-character records
    ''' of the load, and rewrites each listed record in place with its first byte set to zero.
    ''' Entries have the "hex,recordNumber" form built by LoadPosDest.
    ''' </summary>
    Public Function DeleteRecs(ByVal lstR As List(Of String)) As Boolean
        Dim destRec As Integer = 0
        Dim arrByte As Byte()

        DeleteRecs = False

        Try

            ' File number 1 is fixed and MergeRecs uses it as well; the Finally block closes it so
            ' the next call can open it again.
            FileOpen(1, strPathDestPosB, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 256)

            For Each item As String In lstR
                Try
                    ' The text after the comma is the 1-based record number kept from the load.
                    destRec = CInt(item.Split(",")(1))
                    ' Replaces the first two hex digits with "00", so "3F41…" becomes "0041…"; the
                    ' rest of the record is written back unchanged.
                    arrByte = PosR.HexStrToBytes(item.Split(",")(0).Remove(0, 2).Insert(0, "00"))
                    FilePut(1, arrByte, destRec)
                Catch ex As Exception
                    MsgBox(ex.Message)
                    'Siga nomás...
                End Try
            Next
            ' Set even when some records failed, because per-record errors are caught inside the
            ' loop; only a failure outside that loop leaves it False.
            bolDeletedRec = True

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            FileClose(1)
        End Try

        Return DeleteRecs
    End Function


    ''' <summary>
    ''' Writes the SNCd answer file into the destination folder, copies SNCUT2.exe and SNC.cmd there
    ''' from the current directory and runs SNC.cmd in that folder. It then deletes the helpers and
    ''' the file's .bak and .bax companions. Returns False if writing SNCd fails or anything else
    ''' throws, True otherwise.
    ''' </summary>
    Public Function Sncut2(ByVal strPOSF As String) As Boolean

        Dim sOutput As String = String.Empty
        Dim sErr As String = String.Empty

        Try
            'SNCd

            Try
                Dim oWrite As StreamWriter
                ' The answer file is written with code page 850 and replaced, not appended to, on
                ' every call.
                oWrite = New StreamWriter(strPathDestFiles + "\SNCd", False, Encoding.GetEncoding(850))
                oWrite.WriteLine("4")
                oWrite.WriteLine(strPOSF.Trim)
                oWrite.WriteLine("3")
                oWrite.WriteLine(strPOSF.Trim)
                oWrite.WriteLine("9")
                oWrite.Close()
            Catch ex As Exception
                MsgBox("Error SNCUT2: " + ex.Message)
                Return False
            End Try

            ' Copies overwrite any older copies in the destination folder; the sources exist in
            ' the current directory only after getResources has extracted them.
            File.Copy(CurDir() + "\SNCUT2.exe", strPathDestFiles + "\SNCUT2.exe", True)
            File.Copy(CurDir() + "\SNC.cmd", strPathDestFiles + "\SNC.cmd", True)

            Dim varProcess As New Process
            varProcess.StartInfo.Arguments = String.Empty
            varProcess.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
            varProcess.StartInfo.RedirectStandardOutput = True
            varProcess.StartInfo.RedirectStandardError = True
            varProcess.StartInfo.RedirectStandardInput = True
            ' UseShellExecute must be False for the three redirects above to be allowed.
            varProcess.StartInfo.UseShellExecute = False
            varProcess.StartInfo.FileName = strPathDestFiles + "\SNC.cmd"
            ' The working directory is the destination folder, where SNCd and the target file are.
            varProcess.StartInfo.WorkingDirectory = strPathDestFiles
            varProcess.StartInfo.Verb = "runas"
            varProcess.StartInfo.CreateNoWindow = True

            varProcess.Start()

            Dim varWrite As StreamWriter = varProcess.StandardInput
            Dim varSortida As StreamReader = varProcess.StandardOutput
            Dim sErrSortida As StreamReader = varProcess.StandardError

            ' Standard output is read to its end first, then standard error, then standard input
            ' is closed and the process awaited.
            While Not varSortida.EndOfStream
                Dim line As String = varSortida.ReadLine()
                sOutput &= line & vbNewLine
            End While

            While Not sErrSortida.EndOfStream
                Dim line2 As String = sErrSortida.ReadLine()
                sErr &= line2 & vbNewLine
            End While

            varWrite.Close()
            varProcess.WaitForExit()
            varProcess.Close()

            ' Each cleanup error is ignored on its own, so a locked file neither stops the other
            ' deletes nor changes the return value.
            Try
                File.Delete(strPathDestFiles + "\SNC.cmd")
            Catch ex As Exception
            End Try
            Try
                File.Delete(strPathDestFiles + "\SNCd")
            Catch ex As Exception
            End Try
            Try
                File.Delete(strPathDestFiles + "\SNCUT2.exe")
            Catch ex As Exception
            End Try
            Try
                ' strPOSF is the bare file name, so these paths resolve inside the destination
                ' folder.
                File.Delete(strPathDestFiles + "\" + strPOSF + ".bak")
            Catch ex As Exception
            End Try
            Try
                File.Delete(strPathDestFiles + "\" + strPOSF + ".bax")
            Catch ex As Exception
            End Try

        Catch ex As Exception
            MsgBox("Error SNCUT2: " + ex.Message)
            Return False
        End Try

        Return True

    End Function


    ''' <summary>
    ''' posRec is set once and shared by all MergeRecs calls, so the checked categories are appended
    ''' back to back in checklist order. If PosR.get1stEmptyRec returns 99, writing starts at record
    ''' 100, a first category of three records fills 100 to 102, and the next one starts at 103.
    ''' </summary>
    Public Sub CopyRecs()

        posRec = PosR.get1stEmptyRec(strPathDestPosB) + 1
        bolMergeRec = False
        ' Same category matching as RemoveOldRecs, but reading the source lists.
        For Each item In ChkListSource.CheckedItems
            Select Case True
                Case item.ToString.StartsWith("PLU")
                    'Meter Recs listDestinPlus
                    MergeRecs(PosR.lstSrcPlus)

                Case item.ToString.StartsWith("SKU")
                    'Meter Recs listDestinUPC
                    MergeRecs(PosR.lstSrcSKU)

                Case item.ToString.StartsWith("Tab")
                    'Meter Recs listDestinTabls
                    MergeRecs(PosR.lstSrcTabs)

                Case item.ToString.StartsWith("Emp")
                    'Meter Recs listDestinEmpla
                    MergeRecs(PosR.lstSrcEmps)

                Case item.ToString.StartsWith("Cli")
                    'Meter Recs listDestinHAGCrt
                    MergeRecs(PosR.lstSrcHAGF)

                Case item.ToString.StartsWith("Term")
                    'Meter Recs listDestinTerm 
                    MergeRecs(PosR.lstSrcTerm)
            End Select
        Next
        ' Sncut2 runs once, after all appends.
        If bolMergeRec Then
            'sncut2
            Sncut2(stBackupFile)
        End If


    End Sub

    ''' <summary>
    ''' Writes each source record unchanged at posRec in the destination. posRec advances by one per
    ''' entry even when a write fails, so one failure does not shift the records after it.
    ''' </summary>
    Public Function MergeRecs(ByVal lstR As List(Of String)) As Boolean
        Dim arrByte As Byte()

        MergeRecs = False

        Try

            ' Same fixed file number 1 and 256-byte record length as DeleteRecs.
            FileOpen(1, strPathDestPosB, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 256)

            For Each item As String In lstR
                ' Only the hex part is used; the source record number after the comma plays no
                ' part here.
                arrByte = PosR.HexStrToBytes(item.Split(",")(0))
                Try
                    FilePut(1, arrByte, posRec)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                posRec += 1
            Next
            ' Set when the loop completes, whatever individual writes did.
            bolMergeRec = True


        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            FileClose(1)
        End Try

        Return MergeRecs
    End Function

    ''' <summary>
    ''' Writes each embedded resource to the current directory under its key with underscores
    ''' removed, skipping names already present. It then gives three files their runnable names:
    ''' SNCUT2 becomes SNCUT2.exe, SNCdat becomes SNC.cmd and LeePOSRHex becomes LeePOSRHex.exe,
    ''' each time deleting any older target first.
    ''' </summary>
    Public Sub getResources()

        Try
            ' WriteAllBytes receives the resource value directly, so each resource has to be
            ' binary data; any exception reaching the outer Catch ends the loop silently and
            ' leaves later resources unextracted.
            For Each resEntry As DictionaryEntry In My.Resources.ResourceManager.GetResourceSet(System.Globalization.CultureInfo.CurrentCulture, True, True)
                ' A file already in place is left as it is and not rewritten.
                If Not File.Exists(CurDir() + "\" + resEntry.Key.ToString.Replace("_", "")) Then
                    File.WriteAllBytes(CurDir() + "\" + resEntry.Key.ToString.Replace("_", ""), resEntry.Value)
                End If

                ' These rename checks sit inside the loop and so run after every resource; once a
                ' file has been renamed its check is False on later passes.
                If File.Exists(CurDir() + "\SNCUT2") Then
                    Try
                        Try
                            If File.Exists(CurDir() + "\SNCUT2.exe") Then
                                File.Delete(CurDir() + "\SNCUT2.exe")
                            End If
                        Catch ex2 As Exception
                        End Try
                        ' RenameFile takes only the new file name, so the file stays in the
                        ' current directory.
                        My.Computer.FileSystem.RenameFile(CurDir() + "\SNCUT2", "SNCUT2.exe")
                    Catch ex As Exception
                    End Try
                End If

                If File.Exists(CurDir() + "\SNCdat") Then
                    Try
                        Try
                            If File.Exists(CurDir() + "\SNC.cmd") Then
                                File.Delete(CurDir() + "\SNC.cmd")
                            End If
                        Catch ex2 As Exception
                        End Try
                        My.Computer.FileSystem.RenameFile(CurDir() + "\SNCdat", "SNC.cmd")
                    Catch ex As Exception
                    End Try
                End If

                If File.Exists(CurDir() + "\LeePOSRHex") Then
                    Try
                        Try
                            If File.Exists(CurDir() + "\LeePOSRHex.exe") Then
                                File.Delete(CurDir() + "\LeePOSRHex.exe")
                            End If
                        Catch ex2 As Exception
                        End Try
                        My.Computer.FileSystem.RenameFile(CurDir() + "\LeePOSRHex", "LeePOSRHex.exe")
                    Catch ex As Exception
                    End Try
                End If

            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Starts the LeePOSRHex.exe that getResources extracted to the current directory.
    ''' </summary>
    Private Sub BtnPOSR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPOSR.Click
        System.Diagnostics.Process.Start(CurDir() + "\LeePOSRHex.exe")
    End Sub

End Class
