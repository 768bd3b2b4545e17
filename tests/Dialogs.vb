Imports System.IO, System.Reflection

' Answers, in turn, the modal dialogs that a click on a form brings up, and keeps the text of
' each message box, which it closes, as it closes a dialog that has no answer left. It reaches
' into the private fields of Mono's dialogs, as a person would type a name and press the button.
Friend Class Dialogs
    Implements IDisposable

    Friend ReadOnly Messages As New List(Of String)
    Friend ReadOnly Answers As New Queue(Of Action)
    Private WithEvents Ticker As New Timer With {.Interval = 50}

    Friend Sub New()
        Ticker.Start()
    End Sub

    ' Types the paths into an open or save dialog and presses its button. The dialog opens in an
    ' empty folder: Mono's may hang when it is closed while it still lists the JPEG files of a folder.
    Friend Shared Function ChooseFiles(ByVal Dialog As FileDialog, ByVal ParamArray Paths() As String) As Action
        Dialog.InitialDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "steganpeg-tests")).FullName
        Return Sub()
                   Field(Dialog, "fileNameComboBox").Text = String.Join(" ", Paths.Select(Function(p) """" & p & """"))
                   Field(Dialog, "openSaveButton").PerformClick()
               End Sub
    End Function

    ' Presses OK on a folder dialog, whose SelectedPath was set before it opened.
    Friend Shared Function ChooseFolder(ByVal Dialog As FolderBrowserDialog) As Action
        Return Sub() Field(Dialog, "okButton").PerformClick()
    End Function

    Private Shared Function Field(ByVal Owner As Object, ByVal Name As String) As Object
        Dim Type As Type = Owner.GetType()
        Do While Type.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            Type = Type.BaseType
        Loop
        Return Type.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Owner)
    End Function

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            If Dialog.GetType().Name = "MessageBoxForm" Then
                Messages.Add(Field(Dialog, "msgbox_text"))
                Dialog.Close()
            ElseIf Answers.Count > 0 Then
                Answers.Dequeue()()
            Else
                Dialog.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub

End Class
