Imports System.IO, JPGProcessor, System.Runtime.InteropServices, System.Drawing.Imaging, System.Drawing, System.IO.Compression

Public Class Form1

    ''' <summary>
    ''' Shell call that fills an SHFILEINFO for a path. With the flags GetIcon passes, it returns a
    ''' shell icon handle in hIcon.
    ''' </summary>
    Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr

    ''' <summary>
    ''' Managed layout of the Windows SHFILEINFO record passed ByRef to SHGetFileInfo. The fixed
    ''' string sizes match the native buffers of 260 and 80 characters, so Marshal.SizeOf gives the
    ''' size the call is told.
    ''' </summary>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr ' : icon
        Public iIcon As Integer ' : icoIndex
        Public dwAttributes As Integer ' : SFGAO_ flags
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=260)> _
        Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=80)> _
        Public szTypeName As String
    End Structure

    ''' <summary>
    ''' Asks SHGetFileInfo to fill hIcon.
    ''' </summary>
    Const SHGFI_ICON As Integer = &H100

    'The small icon size.
    Const SHGFI_SMALLICON As Integer = &H1

    'The large icon size.
    Const SHGFI_LARGEICON As Integer = &H0

    ''' <summary>
    ''' Lets the shell pick the icon from the name's extension alone, so the path need not exist on
    ''' disk. GetIcon relies on this when it is given only a name from the payload.
    ''' </summary>
    Const SHGFI_USEFILEATTRIBUTES As Integer = &H10

    ''' <summary>
    ''' Next image index in IconList. Each ListView item is added with the current value and then it
    ''' is incremented, so the nth item added uses the nth icon. Reset to zero whenever a new
    ''' session starts in Button2_Click.
    ''' </summary>
    Dim nIndex = 0
    ''' <summary>
    ''' Full paths of files chosen for embedding, in list order. UpdateImage packs them in this
    ''' order.
    ''' </summary>
    Dim Files As List(Of String)
    ''' <summary>
    ''' Scratch buffer for the uncompressed payload, cleared and rebuilt on every UpdateImage call.
    ''' </summary>
    Dim DataCollection As List(Of Byte)
    ''' <summary>
    ''' One stream per extracted file, added in the same order as ListView1's items, so a selected
    ''' index picks its data in Button7_Click.
    ''' </summary>
    Dim WriteFiles As List(Of MemoryStream)
    ''' <summary>
    ''' True when embedding, false when extracting. Captured from RadioButton1 when Go is pressed,
    ''' it decides what Button7 does.
    ''' </summary>
    Dim Steg As Boolean

    Dim Password As String

    ''' <summary>
    ''' RadioButton1 selects embed mode. Only the prompt text changes here; the mode itself is read
    ''' in Button2_Click.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            Label2.Text = "Enter a password to encrypt the files in the image:"
        Else
            Label2.Text = "Enter a password to decrypt the files in the image:"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        JpegFileDialog.ShowDialog()
    End Sub

    Private Sub JpegFileDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles JpegFileDialog.FileOk
        TextBox2.Text = JpegFileDialog.FileName
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Toggles between the setup panel and the working view. Going forward it validates input,
    ''' loads a preview and clears all per-session state, then either prepares embed mode or decodes
    ''' the image at once. Going back only restores the setup controls; the lists are cleared on the
    ''' next Go.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Panel1.Visible = True Then
            If TextBox1.Text.Trim.Equals(String.Empty) Then
                MsgBox("Kindly enter a password to continue...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SteganPEG")
                TextBox1.Focus()
                Exit Sub
            End If
            If TextBox2.Text.Equals(String.Empty) Then
                MsgBox("Kindly specify an image to continue...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SteganPEG")
                Button1.Focus()
                Exit Sub
            End If
            Button2.Text = "<< Back"
            Steg = RadioButton1.Checked
            Password = TextBox1.Text.Trim
            Panel1.Visible = False
            MainWorker.Visible = True
            ' The old preview is disposed before it is replaced so its bitmap is released.
            If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
            ' The image is copied into a new Bitmap and the original disposed, so the preview does
            ' not keep the source file open.
            Using SourceImage As Image = Image.FromFile(TextBox2.Text)
                PictureBox1.Image = New Bitmap(SourceImage)
            End Using
            ListView1.Items.Clear()
            IconList.Images.Clear()
            Files.Clear()
            WriteFiles.Clear()
            nIndex = 0
            If Steg = True Then
                Button4.Visible = True
                Button6.Visible = True
                Label5.Visible = True
                ProgressBar1.Visible = True
                ProgressBar1.Value = 0
                Button7.Visible = True
                Button7.Text = "Save Stegged Image..."
                ListView1.MultiSelect = False
            Else
                Button7.Text = "Save Selected..."
                Button7.Visible = False
                ListView1.MultiSelect = True
                ' One-byte placeholder. After the constructor runs, the code below reads Payload
                ' as the compressed data recovered from the image. No output path is given here.
                Dim Payload() As Byte = New Byte(0) {}
                Dim DecFile As New JpegFile(TextBox2.Text, Payload, TextBox1.Text, "")
                ' Validity is read from a shared flag of JpegFile after construction, not from the
                ' instance.
                If JpegFile.DecPassValid = True Then
                    Dim MemStream As MemoryStream
                    Dim Decompressor As GZipStream
                    Dim FileLen As Integer
                    Dim FileSizeBytes(3) As Byte
                    Try
                        MemStream = New MemoryStream(Payload)
                        ' The last four bytes of a gzip stream hold the uncompressed size,
                        ' little-endian, and they size the output buffer. For example, a trailer
                        ' of 2C 01 00 00 gives 300.
                        MemStream.Position = MemStream.Length - 4
                        MemStream.Read(FileSizeBytes, 0, 4)
                        FileLen = BitConverter.ToInt32(FileSizeBytes, 0)
                        MemStream.Position = 0
                        Decompressor = New GZipStream(MemStream, CompressionMode.Decompress)
                        ReDim Payload(0 To FileLen - 1)
                        Dim nRead As Integer = 0
                        ' GZipStream.Read may return fewer bytes than asked, so reading repeats
                        ' until the buffer is full or the stream returns no data.
                        Do While nRead < Payload.Length
                            Dim nPart As Integer = Decompressor.Read(Payload, nRead, Payload.Length - nRead)
                            If nPart = 0 Then Exit Do
                            nRead += nPart
                        Loop
                        Button7.Visible = True
                        Button4.Visible = False
                        Button6.Visible = False
                        Label5.Visible = False
                        ProgressBar1.Visible = False
                        ' Payload layout, as built by UpdateImage: one byte with the file count,
                        ' then for each file a one-byte name length, the name as one byte per
                        ' character, a four-byte big-endian length and the file bytes.
                        Dim nImgFiles As Integer = Payload(0)
                        Dim index As Integer = 1
                        For i As Integer = 1 To nImgFiles
                            Dim nCount As Integer
                            nCount = Payload(index)
                            index += 1
                            Dim FileName As String = ""
                            For j As Integer = 1 To nCount
                                FileName &= Chr(Payload(index))
                                index += 1
                            Next
                            IconList.Images.Add(GetIcon("." & Path.GetExtension(FileName)))
                            ListView1.Items.Add(FileName, nIndex)
                            nIndex += 1
                            Dim RecordLen As Integer = 0
                            For j As Integer = 0 To 3
                                ' Rebuilds the big-endian length; bytes 00 00 01 2C give
                                ' ((0*256+0)*256+1)*256+44 = 300.
                                RecordLen = (RecordLen << 8) + Payload(index)
                                index += 1
                            Next
                            ' A view over the decompressed array rather than a separate buffer;
                            ' index then moves past the record to the next name length.
                            Dim wFile As New MemoryStream(Payload, index, RecordLen)
                            index += RecordLen
                            WriteFiles.Add(wFile)
                        Next
                    Catch ex As ArgumentException
                        MsgBox("Password is not correct or it is not a stegged image...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SteganPEG")
                        Button2.Focus()
                    End Try
                Else
                    MsgBox("Password is not correct or it is not a stegged image...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SteganPEG")
                    Button2.Focus()
                End If
            End If
        Else
            Panel1.Visible = True
            Button2.Text = "Go!"
            MainWorker.Visible = False
            Button4.Visible = False
            Button6.Visible = False
            Label5.Visible = False
            ProgressBar1.Visible = False
            Button7.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each chosen file is added and UpdateImage is run after each one, so capacity is checked per
    ''' file and only the file that overflows is taken out.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If EmbDialog.ShowDialog = DialogResult.OK Then
            Dim f As String
            For Each f In EmbDialog.FileNames
                Files.Add(f)
                IconList.Images.Add(GetIcon(f))
                ListView1.Items.Add(Path.GetFileName(f), nIndex)
                nIndex += 1
                UpdateImage()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the shell's large icon for a path or name as an Icon, used for the ListView images.
    ''' </summary>
    Private Function GetIcon(ByVal s As String)
        Dim shinfo As SHFILEINFO
        shinfo.szDisplayName = New String(vbNullChar, 260)
        shinfo.szTypeName = New String(vbNullChar, 80)
        SHGetFileInfo(s, 0, shinfo, Marshal.SizeOf(shinfo), SHGFI_ICON Or SHGFI_LARGEICON Or SHGFI_USEFILEATTRIBUTES)
        Return Icon.FromHandle(shinfo.hIcon)
    End Function

    ''' <summary>
    ''' Rebuilds the whole payload from Files, gzip-compresses it and has JpegFile write temp.jpg
    ''' beside the source image, then refreshes the progress bar and preview from the result. Each
    ''' call starts from the image named in TextBox2, not from the previous temp.jpg.
    ''' </summary>
    Private Sub UpdateImage()
        DataCollection.Clear()
        ' The count is stored as a single byte, as is each name length below; Button2_Click reads
        ' them back the same way.
        DataCollection.Add(Files.Count)
        Dim f As String
        For Each f In Files
            Dim FileName As String = Path.GetFileName(f)
            Using InFile As New FileStream(f, FileMode.Open, FileAccess.Read)
                Dim FileLen As Integer = InFile.Length
                Dim FileData(0 To FileLen - 1) As Byte
                DataCollection.Add(FileName.Length)
                For i As Integer = 0 To FileName.Length - 1
                    DataCollection.Add(Asc(FileName.Chars(i)))
                Next
                InFile.Read(FileData, 0, FileLen)
                Dim b1, b2, b3, b4 As Byte
                ' Splits the length into four bytes, high byte first; 300 (0x12C) becomes 0, 0, 1,
                ' 44.
                b1 = (FileLen And &HFF000000) >> 24
                b2 = (FileLen And &HFF0000) >> 16
                b3 = (FileLen And &HFF00) >> 8
                b4 = FileLen And &HFF
                DataCollection.Add(b1)
                DataCollection.Add(b2)
                DataCollection.Add(b3)
                DataCollection.Add(b4)
                DataCollection.AddRange(FileData)
            End Using
        Next
        Dim Payload(0 To DataCollection.Count - 1) As Byte
        DataCollection.CopyTo(Payload)
        Dim CompStream As New MemoryStream
        ' leaveOpen is True so CompStream stays readable after Close, which writes the gzip footer
        ' including the size trailer read back at extraction.
        Dim Compressor As New GZipStream(CompStream, CompressionMode.Compress, True)
        Compressor.Write(Payload, 0, Payload.Length)
        Compressor.Close()
        Dim Compressed(0 To CompStream.Length - 1) As Byte
        CompStream.Position = 0
        CompStream.Read(Compressed, 0, Compressed.Length)
        Dim jpgfile As New JPGProcessor.JpegFile(TextBox2.Text, Compressed, TextBox1.Text, Path.GetDirectoryName(TextBox2.Text) & "\temp.jpg")
        ' Success is a shared flag. On failure the last added file is taken back out of Files, the
        ' ListView and IconList, and the payload is rebuilt without it.
        If JPGProcessor.JpegFile.Success = False Then
            MsgBox("Unable to add " & Files(Files.Count - 1) & vbCrLf & "Image capacity exceeded!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SteganPEG")
            Files.RemoveAt(Files.Count - 1)
            ListView1.Items.RemoveAt(ListView1.Items.Count - 1)
            IconList.Images.RemoveAt(IconList.Images.Count - 1)
            nIndex -= 1
            UpdateImage()
        End If
        ' Shows the payload's use of the image's capacity, using the figures the processor
        ' reports.
        ProgressBar1.Maximum = JPGProcessor.JpegFile.TotalMax
        ProgressBar1.Value = JPGProcessor.JpegFile.Modified
        ' Loaded through a stream and copied to a new Bitmap, so the stream can be closed and
        ' temp.jpg is not held open by the preview.
        Dim tempJpeg As New FileStream(Path.GetDirectoryName(TextBox2.Text) & "\temp.jpg", FileMode.Open)
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        Using TempImage As New Bitmap(tempJpeg)
            PictureBox1.Image = New Bitmap(TempImage)
        End Using
        tempJpeg.Close()
    End Sub

    ''' <summary>
    ''' Removes the working temp.jpg written by UpdateImage next to the chosen image.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not TextBox2.Text.Equals("") AndAlso File.Exists(Path.GetDirectoryName(TextBox2.Text) & "\temp.jpg") Then
            File.Delete(Path.GetDirectoryName(TextBox2.Text) & "\temp.jpg")
        End If
    End Sub

    ''' <summary>
    ''' The lists are created once here and only cleared afterwards, so every handler assumes they
    ''' exist.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Files = New List(Of String)
        DataCollection = New List(Of Byte)
        WriteFiles = New List(Of MemoryStream)
    End Sub

    ''' <summary>
    ''' Removes the first selected file and rebuilds the payload and preview without it.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If ListView1.SelectedIndices.Count > 0 Then
            Dim index As Integer = ListView1.SelectedIndices(0)
            Files.RemoveAt(index)
            ListView1.Items.RemoveAt(index)
            UpdateImage()
        End If
    End Sub

    ''' <summary>
    ''' In embed mode saves temp.jpg under the chosen name. In extract mode writes each selected
    ''' item's stream to the chosen folder.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If Steg = True Then
            If ListView1.Items.Count = 0 Then
                MsgBox("Please add atleast one file to save...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SteganPEG")
                Button4.Focus()
                Exit Sub
            End If
            If SaveImageDialog.ShowDialog = DialogResult.OK Then
                File.Copy(Path.GetDirectoryName(TextBox2.Text) & "\temp.jpg", SaveImageDialog.FileName, True)
                Process.Start(Path.GetDirectoryName(SaveImageDialog.FileName))
                MsgBox("Image saved successfully!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SteganPEG")
                Button4.Focus()
            End If
        Else
            If ListView1.SelectedItems.Count = 0 Then
                MsgBox("Please select atleast one file to extract...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SteganPEG")
                ListView1.Focus()
                Exit Sub
            End If
            If OutputBrowser.ShowDialog() = DialogResult.OK Then
                Dim s As Integer
                Dim OFile As FileStream
                ' The base folder is made to end with a separator, so the prefix test below cannot
                ' match a sibling folder whose name starts the same way.
                Dim BaseFolder As String = Path.GetFullPath(OutputBrowser.SelectedPath)
                If Not BaseFolder.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                    BaseFolder &= Path.DirectorySeparatorChar.ToString()
                End If
                For Each s In ListView1.SelectedIndices
                    ' Only the file-name part of the stored name is used, then the full path is
                    ' resolved.
                    Dim OutPath As String = Path.GetFullPath(Path.Combine(BaseFolder, Path.GetFileName(ListView1.Items(s).Text)))
                    ' Entries whose resolved path lies outside the base folder are skipped, as are
                    ' entries whose name is empty, since then the path equals the folder itself.
                    If Not OutPath.StartsWith(BaseFolder, StringComparison.OrdinalIgnoreCase) OrElse OutPath.Length = BaseFolder.Length Then
                        Continue For
                    End If
                    OFile = New FileStream(OutPath, FileMode.Create, FileAccess.Write)
                    ' WriteTo writes just this stream's segment of the shared decompressed array.
                    WriteFiles.Item(s).WriteTo(OFile)
                    OFile.Close()
                Next
                Process.Start(OutputBrowser.SelectedPath)
                MsgBox("Selected files extracted successfully...", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SteganPEG")
                Button2.Focus()
            End If
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        AboutForm.ShowDialog()
    End Sub

End Class
