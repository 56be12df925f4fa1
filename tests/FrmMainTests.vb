Imports System.Windows.Forms
Imports CopyPlus_v2

' The tests share PosR's lists and the working folder, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each job through FrmMain as the program joins it: the window shown, paths typed in, buttons
''' clicked. The POS-B files lie in a new folder, away from the working folder.
''' </summary>
Public Class FrmMainTests

    ''' <summary>
    ''' The window is shown before any path is typed, as a user would do it; with no arguments the
    ''' text boxes keep whatever the window put there on opening, which the start test checks as the
    ''' two default C:\ paths.
    ''' </summary>
    Private Shared Function Open(Optional ByVal source As String = Nothing, Optional ByVal target As String = Nothing) As FrmMain
        Dim form As New FrmMain()
        form.Show()
        If source IsNot Nothing Then form.TxbPosSource.Text = source
        If target IsNot Nothing Then form.TxbPosDest.Text = target
        Return form
    End Function

    ''' <summary>
    ''' Each entry's display text, such as "PLUs - 3 Registros", so a whole list can be compared
    ''' with one Assert.Equal, in the list's own order.
    ''' </summary>
    Private Shared Function Items(ByVal list As CheckedListBox) As String()
        Return list.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' One string per row: the first cell, a comma, then the Rec column. For example, "00001,20"
    ''' means key 00001 is the 20th 256-byte record: 17 map records, the header and PLU TRES come
    ''' before it in SourceFile.
    ''' </summary>
    Private Shared Function Rows(ByVal grid As DataGridView) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value) + "," + CStr(r.Cells("Rec").Value)).ToArray()
    End Function

    ''' <summary>Draws the grid and looks for dark text in its first cell.</summary>
    Private Shared Function ShowsText(ByVal grid As DataGridView) As Boolean
        ' The cell's rectangle is in the grid's own coordinates, and the bitmap is drawn at the
        ' grid's full size, so the same x and y address the cell in the picture. If the cell isn't
        ' displayed, the rectangle is empty and the result is False.
        Dim cell As Drawing.Rectangle = grid.GetCellDisplayRectangle(0, 0, False)
        Using picture As New Drawing.Bitmap(grid.Width, grid.Height)
            grid.DrawToBitmap(picture, New Drawing.Rectangle(0, 0, grid.Width, grid.Height))
            For x As Integer = cell.Left To cell.Right - 1
                For y As Integer = cell.Top To cell.Bottom - 1
                    If picture.GetPixel(x, y).GetBrightness() < 0.3 Then Return True
                Next
            Next
        End Using
        Return False
    End Function

    ''' <summary>
    ''' The item is found by its exact display text. A count that differs from the loaded file gives
    ''' an index of -1 instead of a checked item.
    ''' </summary>
    Private Shared Sub Check(ByVal list As CheckedListBox, ByVal item As String)
        list.SetItemChecked(list.Items.IndexOf(item), True)
    End Sub

    <Fact>
    Sub Start_OpensTheWindowWritesTheHelpersAndLeavesUnirDisabled()
        ' The helpers are deleted first, in the working folder, so finding them afterwards shows
        ' that opening the window wrote them.
        Dim helpers As String() = {"SNCUT2.exe", "SNC.cmd", "LeePOSRHex.exe"}
        For Each helper As String In helpers
            File.Delete(helper)
        Next
        Using form As FrmMain = Open()
            Assert.Equal("Copy Plus v2", form.Text)
            Assert.All(helpers, Sub(helper) Assert.True(File.Exists(helper), helper))
            Assert.Equal("C:\POS\POS-B", form.TxbPosSource.Text)
            Assert.Equal("C:\POS2\POS-B", form.TxbPosDest.Text)
            Assert.False(form.BtnMerge.Enabled)
        End Using
    End Sub

    <Fact>
    Sub Cargar_ListsEachKindWithItsCountAndEnablesUnir()
        Dim folder As String = NewFolder()
        Using form As FrmMain = Open(SourceFile(folder), TargetFile(folder))
            form.BtnLoad.PerformClick()
            ' Terminales: the terminal and its two parameter records, not 17000, 17991 or terminal 02's parameter.
            Assert.Equal({"Clientes/GiftCards - 1 Registros", "Empleados - 3 Registros", "PLUs - 3 Registros",
                          "SKUs - 1 Registros", "Tableros - 3 Registros", "Terminales - 3 Registros"}, Items(form.ChkListSource))
            Assert.Equal("ARCHIVO FUENTE", form.TxbPosSourceInfo.Text.Trim())
            ' 14 is the sum of the six counts above. Of the 18 records after the map, the header
            ' and the three excluded terminal records are not counted. In the target, 2 + 1 + 1
            ' gives 4.
            Assert.Equal("14", form.LblSrcRecCount.Text)
            Assert.Equal({"Empleados - 1 Registros", "PLUs - 2 Registros", "SKUs - 1 Registros"}, Items(form.ChkListDest))
            Assert.Equal("ARCHIVO DESTINO", form.TxbPosDestInfo.Text.Trim())
            Assert.Equal("4", form.LblDesRecCount.Text)
            Assert.True(form.BtnMerge.Enabled)
        End Using
    End Sub

    <Fact>
    Sub Cargar_MissingOrPartialFileShowsItsErrorAndLeavesUnirDisabled()
        Dim folder As String = NewFolder()
        Dim missing As String = Path.Combine(folder, "none")
        Using form As FrmMain = Open(missing, TargetFile(folder))
            form.BtnLoad.PerformClick()
            Assert.Equal("Archivo no Encontrado!", form.ErrorProvSource.GetError(form.TxbPosSource))
            Assert.False(form.BtnMerge.Enabled)

            form.TxbPosSource.Text = SourceFile(folder)
            form.TxbPosDest.Text = missing
            form.BtnLoad.PerformClick()
            Assert.Equal("", form.ErrorProvSource.GetError(form.TxbPosSource))
            Assert.Equal("Archivo no Encontrado!", form.ErrorProvDest.GetError(form.TxbPosDest))
            Assert.False(form.BtnMerge.Enabled)

            ' One extra byte leaves the file length off a multiple of 256. The error must then be
            ' something other than the not-found text, and the source list must stay empty.
            File.AppendAllText(form.TxbPosSource.Text, "x")
            form.TxbPosDest.Text = TargetFile(folder)
            form.BtnLoad.PerformClick()
            Assert.NotEqual("", form.ErrorProvSource.GetError(form.TxbPosSource))
            Assert.NotEqual("Archivo no Encontrado!", form.ErrorProvSource.GetError(form.TxbPosSource))
            Assert.Empty(form.ChkListSource.Items)
            Assert.Equal("", form.ErrorProvDest.GetError(form.TxbPosDest))
            Assert.False(form.BtnMerge.Enabled)
        End Using
    End Sub

    <Fact>
    Sub Browse_ShowsTheKindsTableSortedWithRecordNumbersAndHidesMarkedRecords()
        Dim folder As String = NewFolder()
        Using form As FrmMain = Open(SourceFile(folder), TargetFile(folder))
            form.BtnLoad.PerformClick()
            form.ChkListSource.SelectedItem = "PLUs - 3 Registros"
            ' Rows are sorted by key, not by file order: 00003 is stored first at record 19. The
            ' key's first cell drops the kind's leading digits, so 1800001 shows as 00001.
            Assert.Equal({"00001,20", "00002,21", "00003,19"}, Rows(form.DGVSourcePlus))
            form.ChkListSource.SelectedItem = "Empleados - 3 Registros"
            ' Three employees are counted but only 0001 is listed; the two named SISTEMA are not
            ' shown. Tableros likewise lists one of its three.
            Assert.Equal({"0001,22"}, Rows(form.DGVSourcePlus))
            form.ChkListSource.SelectedItem = "Tableros - 3 Registros"
            Assert.Equal({"00001,25"}, Rows(form.DGVSourcePlus))
            form.ChkListDest.SelectedItem = "PLUs - 2 Registros"
            Assert.Equal({"00008,22", "00009,19"}, Rows(form.DGVDestPlus))
            Assert.True(ShowsText(form.DGVDestPlus), "no text drawn in the grid's first cell")
            ' No kind selected, as when a reload clears the lists, empties both grids.
            form.ChkListSource.SelectedIndex = -1
            form.ChkListDest.SelectedIndex = -1
            Assert.Null(form.DGVSourcePlus.DataSource)
            Assert.Null(form.DGVDestPlus.DataSource)
        End Using
    End Sub

    <Fact>
    Sub Unir_BacksUpTheTargetAndReplacesTheCheckedKindsInIt()
        Dim folder As String = NewFolder()
        Dim target As String = TargetFile(folder)
        Dim before As Byte() = File.ReadAllBytes(target)
        Using form As FrmMain = Open(SourceFile(folder), target)
            form.BtnLoad.PerformClick()
            Check(form.ChkListSource, "PLUs - 3 Registros")
            Check(form.ChkListSource, "Empleados - 3 Registros")
            Check(form.ChkListSource, "Terminales - 3 Registros")
            form.BtnMerge.PerformClick()

            Dim backup As String = Directory.GetDirectories(Path.GetDirectoryName(target)).Single()
            ' The backup folder's name is four digits followed by five underscore-and-two-digit
            ' groups. It holds the untouched target and its .xxx companion.
            Assert.Matches("^\d{4}(_\d\d){5}$", Path.GetFileName(backup))
            Assert.Equal(before, File.ReadAllBytes(Path.Combine(backup, "POS-B")))
            Assert.True(File.Exists(Path.Combine(backup, "POS-B.xxx")))

            Assert.Equal({"Empleados - 3 Registros", "PLUs - 3 Registros", "SKUs - 1 Registros", "Terminales - 3 Registros"}, Items(form.ChkListDest))
            Dim records As Long = New FileInfo(target).Length \ 256
            ' 28 = 17 map records + the header + 3 PLUs + 3 employees + 1 SKU kept from the target
            ' + 3 terminal records. The target's own PLUs and employee are gone.
            Assert.Equal(28L, records)
            Assert.Equal(records, CLng(PosR.countRegsPOSR(target)))
            Assert.Equal(records, CLng(PosR.get1stEmptyRec(target)))
            ' A file too short for the map fails, and leaves the next call able to open its file.
            Dim shortFile As String = Path.Combine(folder, "short")
            File.WriteAllBytes(shortFile, New Byte(255) {})
            ' Both a 256-byte file and a folder path give -2.
            Assert.Equal(-2, PosR.get1stEmptyRec(shortFile))
            Assert.Equal(-2, PosR.get1stEmptyRec(folder))
            Assert.Equal(records, CLng(PosR.get1stEmptyRec(target)))
            ' Nothing else may be left beside the target after the merge.
            Assert.Equal({"POS-B", "POS-B.xxx"}, Directory.GetFiles(Path.GetDirectoryName(target)).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        End Using
    End Sub

    <Fact>
    Sub Close_DeletesTheHelpersFromTheWorkingAndTheLastTargetFolder()
        Dim folder As String = NewFolder()
        Dim target As String = TargetFile(folder)
        ' The form is not in a Using block, because closing it is the step under test.
        Dim form As FrmMain = Open(SourceFile(folder), target)
        form.BtnLoad.PerformClick()
        ' Unir with nothing checked only backs up, and makes the target's folder the last one.
        form.BtnMerge.PerformClick()
        Dim helpers As String() = {"SNC.cmd", "SNCd", "SNCUT2.exe"}
        ' SNCd is made only in the working folder. SNC.cmd and SNCUT2.exe are already there from
        ' opening the window, and all three are made in the target's folder, so Close must remove
        ' six files.
        File.WriteAllText("SNCd", "")
        For Each helper As String In helpers
            File.WriteAllText(Path.Combine(Path.GetDirectoryName(target), helper), "")
        Next
        form.Close()
        For Each helper As String In helpers
            Assert.False(File.Exists(helper), helper)
            Assert.False(File.Exists(Path.Combine(Path.GetDirectoryName(target), helper)), helper)
        Next
    End Sub

    <Fact>
    Sub Viewer_OpensTheLeePOSRHexStandIn()
        Using form As FrmMain = Open()
            form.BtnPOSR.PerformClick()
            Dim viewer As Diagnostics.Process = Nothing
            ' Polls up to 50 times at 100 ms, about five seconds, matching the viewer's file name
            ' in each process's command line rather than in its process name.
            For wait As Integer = 1 To 50
                viewer = Diagnostics.Process.GetProcesses().FirstOrDefault(Function(p) CommandLine(p.Id).Contains("LeePOSRHex.exe"))
                If viewer IsNot Nothing Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.NotNull(viewer)
            ' Its window keeps it running.
            Threading.Thread.Sleep(2000)
            Assert.False(viewer.HasExited)
            viewer.Kill()
        End Using
    End Sub

    Private Shared Function CommandLine(ByVal pid As Integer) As String
        Try
            ' The file holds the arguments separated by NUL bytes, so Contains still finds a name
            ' inside it. A process that ends between the listing and this read makes the read
            ' throw, and it then counts as a non-match.
            Return File.ReadAllText("/proc/" + CStr(pid) + "/cmdline")
        Catch ex As IOException
            Return ""
        End Try
    End Function

End Class
