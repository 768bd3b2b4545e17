Imports System.IO, System.Drawing, System.Drawing.Imaging

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test runs on a new instance with its own folder, form and Dialogs. Tests run one at a time
''' because the Dialogs ticker answers every modal form in Application.OpenForms, so tests running
''' together would answer each other's dialogs.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' A random folder name keeps each instance's files apart, and Dispose deletes the folder with
    ''' everything in it.
    ''' </summary>
    Private ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly Form As New Form1()
    ''' <summary>
    ''' Its timer must be running before any click that opens a modal dialog, because the timer is
    ''' what answers or closes that dialog.
    ''' </summary>
    Private ReadOnly Dialogs As New Dialogs()
    Private ReadOnly Cover As String = Path.Combine(Folder, "cover.jpg")

    Public Sub New()
        ' A JPEG of random pixels: noise leaves many large coefficients to carry the bits.
        Dim Random As New Random(1)
        ' 320 by 240 pixels makes 40 by 30 blocks, so each full-size component has 1200 blocks
        ' with 63 AC coefficients each, 75600 in all.
        Using Picture As New Bitmap(320, 240)
            For x As Integer = 0 To Picture.Width - 1
                For y As Integer = 0 To Picture.Height - 1
                    Picture.SetPixel(x, y, Color.FromArgb(Random.Next(256), Random.Next(256), Random.Next(256)))
                Next
            Next
            Picture.Save(Cover, ImageFormat.Jpeg)
        End Using
        ' PerformClick raises Click only on a button that can be selected, so the form has to be
        ' shown first.
        Form.Show()
    End Sub

    ''' <summary>
    ''' The form is closed before the ticker stops, so a dialog it leaves open can still be closed,
    ''' and the folder is deleted last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        Dialogs.Dispose()
        Directory.Delete(Folder, True)
    End Sub

    Private Function MakeFile(ByVal Name As String, ByVal Size As Integer) As String
        Dim Data(Size - 1) As Byte
        ' The generator is seeded with Size, so the contents depend only on the size, and two
        ' files of the same size would be identical.
        Call New Random(Size).NextBytes(Data)
        Dim FilePath As String = Path.Combine(Folder, Name)
        File.WriteAllBytes(FilePath, Data)
        Return FilePath
    End Function

    ''' <summary>
    ''' RadioButton2 chooses reading and RadioButton1 chooses embedding, as the prompt test shows.
    ''' Button2 is "Go!" on the first panel and takes the form back to it from the second.
    ''' </summary>
    Private Sub Go(ByVal Read As Boolean, ByVal Password As String, ByVal Image As String)
        If Read Then Form.RadioButton2.Checked = True Else Form.RadioButton1.Checked = True
        Form.TextBox1.Text = Password
        Form.TextBox2.Text = Image
        Form.Button2.PerformClick()
    End Sub

    ' Embeds the files through "Add files..." and saves the image through "Save Stegged Image...".
    Private Function Embed(ByVal Password As String, ByVal ParamArray Files() As String) As String
        Dim Saved As String = Path.Combine(Folder, "stegged.jpg")
        Go(False, Password, Cover)
        ' The queue answers dialogs in the order they open, so these must be enqueued in the order
        ' of the Button4 and Button7 clicks.
        Dialogs.Answers.Enqueue(Dialogs.ChooseFiles(Form.EmbDialog, Files))
        Dialogs.Answers.Enqueue(Dialogs.ChooseFiles(Form.SaveImageDialog, Saved))
        Form.Button4.PerformClick()
        Form.Button7.PerformClick()
        Assert.Equal({"Image saved successfully!"}, Dialogs.Messages)
        ' This is cleared so the caller's asserts see only their own messages.
        Dialogs.Messages.Clear()
        ' This returns to the first panel, so the caller's next Go starts from there.
        Form.Button2.PerformClick()
        Return Saved
    End Function

    <Fact>
    Public Sub ReadFiles_ChangesThePasswordPrompt()
        Form.RadioButton2.Checked = True
        Assert.Equal("Enter a password to decrypt the files in the image:", Form.Label2.Text)
        Form.RadioButton1.Checked = True
        Assert.Equal("Enter a password to encrypt the files in the image:", Form.Label2.Text)
    End Sub

    <Fact>
    Public Sub Go_WithoutPasswordOrImage_StaysOnTheFirstPanel()
        ' A password of a single space counts as missing. It gives the first message, and the
        ' empty image gives the second.
        Go(False, " ", "")
        Go(False, "secret", "")
        Assert.Equal({"Kindly enter a password to continue...", "Kindly specify an image to continue..."}, Dialogs.Messages)
        Assert.True(Form.Panel1.Visible)
        Assert.Equal("Go!", Form.Button2.Text)
    End Sub

    <Fact>
    Public Sub MadeBy_ShowsTheAboutBox_AndOkClosesIt()
        Dim About As AboutForm = Nothing
        ' The about box can only be reached while it is open, so the answer captures it. Button5
        ' returns once OK has closed it.
        Dialogs.Answers.Enqueue(Sub()
                                    About = Application.OpenForms.OfType(Of AboutForm)().Single()
                                    About.OKButton.PerformClick()
                                End Sub)
        Form.Button5.PerformClick()
        Assert.Equal({"SteganPEG", "Version 1.0.0.0"}, {About.LabelTitle.Text, About.LabelVersion.Text})
        Assert.Equal(DialogResult.OK, About.DialogResult)
    End Sub

    <Fact>
    Public Sub Back_ReturnsToTheFirstPanel()
        Go(False, "secret", Cover)
        Assert.True(Form.MainWorker.Visible)
        Assert.True(Form.Button4.Visible)
        Form.Button2.PerformClick()
        Assert.True(Form.Panel1.Visible)
        Assert.False(Form.MainWorker.Visible)
        Assert.False(Form.Button4.Visible)
        Assert.Equal("Go!", Form.Button2.Text)
    End Sub

    <Fact>
    Public Sub EmbeddedFiles_AreReadBackFromTheSavedImage()
        ' Together the two files are 2200 bytes, or 17600 bits.
        Dim Files() As String = {MakeFile("notes.txt", 700), MakeFile("data.bin", 1500)}
        Dim Saved As String = Embed("secret", Files)
        Go(True, "secret", Saved)
        Assert.Equal({"notes.txt", "data.bin"}, Form.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Dim Extracted As String = Directory.CreateDirectory(Path.Combine(Folder, "out")).FullName
        For Each Item As ListViewItem In Form.ListView1.Items
            Item.Selected = True
        Next
        ' SelectedPath is set before the dialog opens, because ChooseFolder only presses OK.
        Form.OutputBrowser.SelectedPath = Extracted
        Dialogs.Answers.Enqueue(Dialogs.ChooseFolder(Form.OutputBrowser))
        Form.Button7.PerformClick()
        Assert.Equal({"Selected files extracted successfully..."}, Dialogs.Messages)
        For Each f As String In Files
            Assert.Equal(File.ReadAllBytes(f), File.ReadAllBytes(Path.Combine(Extracted, Path.GetFileName(f))))
        Next
    End Sub

    <Fact>
    Public Sub WrongPasswordOrPlainImage_IsNotRead()
        Dim Saved As String = Embed("secret", MakeFile("notes.txt", 700))
        ' "Secret" differs from "secret" only in case, and it still must not read the image.
        Go(True, "Secret", Saved)
        ' This goes back to the first panel before the next Go.
        Form.Button2.PerformClick()
        Go(True, "secret", Cover)
        Assert.Equal(Enumerable.Repeat("Password is not correct or it is not a stegged image...", 2), Dialogs.Messages)
        Assert.Equal(0, Form.ListView1.Items.Count)
    End Sub

    <Fact>
    Public Sub FileTooLarge_IsDropped_AndRemoveFileFreesItsRoom()
        Dim Small As String = MakeFile("notes.txt", 700)
        ' 60000 bytes is 480000 bits. Even three full-size components of the cover have only
        ' 226800 AC coefficients in all.
        Dim Large As String = MakeFile("large.bin", 60000)
        Go(False, "secret", Cover)
        Dialogs.Answers.Enqueue(Dialogs.ChooseFiles(Form.EmbDialog, Small, Large))
        Form.Button4.PerformClick()
        Assert.Equal({"Unable to add " & Large & vbCrLf & "Image capacity exceeded!"}, Dialogs.Messages)
        Assert.Equal({"notes.txt"}, Form.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Dim Used As Integer = Form.ProgressBar1.Value
        ' The 700-byte file is 5600 bits, so the bar seems to count bits and shows at least that
        ' much.
        Assert.InRange(Used, 700 * 8, Form.ProgressBar1.Maximum)
        Form.ListView1.Items(0).Selected = True
        Form.Button6.PerformClick()
        Assert.Equal(0, Form.ListView1.Items.Count)
        ' Removing the file frees at least its 5600 bits, but the value stays above zero.
        Assert.InRange(Form.ProgressBar1.Value, 1, Used - 700 * 8)
    End Sub

End Class
