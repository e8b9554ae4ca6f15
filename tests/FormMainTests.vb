Imports System.Drawing.Imaging
Imports System.IO
Imports Logon_Background_Changer
Imports Microsoft.Win32

''' <summary>
''' Each test starts with Sandbox.Fresh, so it gets an empty registry, a new Windows folder and
''' OSFULLNAME naming Windows 7 before the form is built.
''' </summary>
Public Class FormMainTests

    ''' <summary>
    ''' Looks only among the form's direct Controls by name. A control inside a container is not
    ''' found, and the lookup then returns Nothing rather than throwing.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls(name), T)
    End Function

    ''' <summary>Saves a blank picture, or one of noise that JPEG compresses badly.</summary>
    Private Shared Function Picture(folder As String, name As String, width As Integer, height As Integer, Optional noise As Boolean = False) As String
        Dim file As String = Path.Combine(folder, name)
        ' The fixed seed gives the same noise picture on every run, so its encoded size, and the
        ' outcome that depends on it, stays the same.
        Dim random As New Random(7)
        Using image As New Bitmap(width, height)
            If noise Then
                For y As Integer = 0 To height - 1
                    For x As Integer = 0 To width - 1
                        image.SetPixel(x, y, Color.FromArgb(random.Next(256), random.Next(256), random.Next(256)))
                    Next
                Next
            End If
            ' Always saved as PNG, whatever extension the name has.
            image.Save(file, ImageFormat.Png)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub StartOpensTheWindowFromItsResources()
        Sandbox.Fresh()
        Dim opened As Form_Main = Nothing
        Dim pictures As Image() = Nothing
        ' Invoking the entry point blocks until its window closes, so this timer runs on that
        ' message loop. It records the three images and closes the window, which lets Invoke
        ' return.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    opened = Application.OpenForms.OfType(Of Form_Main)().FirstOrDefault()
                    If opened Is Nothing Then Return
                    timer.Stop()
                    pictures = {Find(Of PictureBox)(opened, "PreviewBox").Image, Find(Of PictureBox)(opened, "Usertile").Image, opened.Icon.ToBitmap()}
                    opened.Close()
                End Sub
            timer.Start()
            ' Passes one argument, an empty string array, as the parameter list.
            GetType(Form_Main).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        End Using
        Assert.NotNull(opened)
        Assert.All(pictures, Sub(p) Assert.NotNull(p))
    End Sub

    <Fact>
    Public Sub LoadRestoresTheLastAppliedChoice()
        Sandbox.Fresh()
        ' The form is expected to read back these two values when it loads. A second Fresh below
        ' clears them, so the box should be empty and the tick cleared.
        Registry.SetValue(ChangerKey, "PersistFile", "/pictures/saved.png")
        Registry.SetValue(BackgroundKey, "OEMBackground", 1)
        Using form As New Form_Main
            form.Show()
            Assert.Equal("/pictures/saved.png", Find(Of TextBox)(form, "FileSelectionBox").Text)
            Assert.True(Find(Of CheckBox)(form, "UseScreenCheck").Checked)
        End Using

        Sandbox.Fresh()
        Using form As New Form_Main
            form.Show()
            Assert.Equal("", Find(Of TextBox)(form, "FileSelectionBox").Text)
            Assert.False(Find(Of CheckBox)(form, "UseScreenCheck").Checked)
        End Using
    End Sub

    ''' <summary>Applies the file with Use Custom Screen ticked and returns the captions of the messages.</summary>
    Private Shared Function Apply(file As String, Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Using form As New Form_Main
            form.Show()
            Find(Of TextBox)(form, "FileSelectionBox").Text = file
            Find(Of CheckBox)(form, "UseScreenCheck").Checked = True
            ' Any message box this click opens is answered with the given answer, and the captions
            ' come back in the order they appeared.
            Return Sandbox.Click(Find(Of Button)(form, "ButtonApply"), answer)
        End Using
    End Function

    <Fact>
    Public Sub ApplyWritesTheJpegAndBothRegistryValues()
        Dim chosen As String = Picture(Sandbox.Fresh(), "small.png", 40, 30)
        Assert.Equal({"Changes Saved"}, Apply(chosen))
        Assert.Equal(1, Registry.GetValue(BackgroundKey, "OEMBackground", Nothing))
        Assert.Equal(chosen, Registry.GetValue(ChangerKey, "PersistFile", Nothing))
        Using written As New Bitmap(Sandbox.WrittenBackground())
            ' The PNG chosen is stored as JPEG, keeping its 40 by 30 size.
            Assert.Equal(ImageFormat.Jpeg.Guid, written.RawFormat.Guid)
            Assert.Equal(New Size(40, 30), written.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ApplyRefusesAndWritesNothing()
        Dim folder As String = Sandbox.Fresh()
        Dim text As String = Path.Combine(folder, "notes.png")
        File.WriteAllText(text, "no picture")
        Dim small As String = Picture(folder, "small.png", 40, 30)
        ' With OSFULLNAME unset, OSFullName falls back to the platform's own name, and the form is
        ' expected to refuse with a plain "Error".
        Environment.SetEnvironmentVariable("OSFULLNAME", Nothing)
        Assert.Equal({"Error"}, Apply(small))
        Environment.SetEnvironmentVariable("OSFULLNAME", Windows7)
        ' A name of one space counts as no file; answering No dismisses the prompt.
        Assert.Equal({"No File Selected"}, Apply(" ", DialogResult.No))
        Assert.Equal({"Error - File Not Found"}, Apply(Path.Combine(folder, "missing.png")))
        ' 800 by 800 random pixels compress so poorly that the JPEG is expected to exceed the
        ' allowed size.
        Assert.Equal({"Error - File Too Large"}, Apply(Picture(folder, "noise.png", 800, 800, noise:=True)))
        ' Text saved under a .png name is expected to be rejected as the wrong format.
        Assert.Equal({"Error - Incorrect Format"}, Apply(text))
        ' None of the refusals above may leave a JPEG or either registry value behind.
        Assert.Null(Sandbox.WrittenBackground())
        Assert.Null(Registry.GetValue(BackgroundKey, "OEMBackground", Nothing))
        Assert.Null(Registry.GetValue(ChangerKey, "PersistFile", Nothing))
    End Sub

    <Fact>
    Public Sub BrowseFillsTheBoxAndThePreview()
        Dim folder As String = Sandbox.Fresh()
        Dim kept As String = Picture(folder, "kept.png", 20, 10)
        Dim chosen As String = Picture(folder, "chosen.png", 40, 30)
        Using form As New Form_Main
            form.Show()
            Dim box = Find(Of TextBox)(form, "FileSelectionBox")
            Dim preview = Find(Of PictureBox)(form, "PreviewBox")
            Dim shows =
                Sub(file As String, size As Size)
                    Assert.Equal(file, box.Text)
                    Assert.Equal(file, preview.ImageLocation)
                    ' The preview may still show an earlier image, so messages are pumped until
                    ' the expected size appears or five seconds pass.
                    Dim until As Date = Date.Now.AddSeconds(5)
                    While preview.Image.Size <> size AndAlso Date.Now < until
                        Application.DoEvents()
                    End While
                    Assert.Equal(size, preview.Image.Size)
                End Sub

            ' With a file name given, the open dialog gets it typed in and Open clicked.
            Assert.Equal({"Select Image"}, Sandbox.Click(Find(Of Button)(form, "ButtonBrowse"), fileName:=chosen))
            shows(chosen, New Size(40, 30))

            box.Text = kept
            ' Cancelling the dialog must leave the typed path and its preview as they were.
            Assert.Equal({"Select Image"}, Sandbox.Click(Find(Of Button)(form, "ButtonBrowse"), DialogResult.Cancel))
            shows(kept, New Size(20, 10))
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Sandbox.Fresh()
        Dim form As New Form_Main
        Dim ticks As Integer = 0
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    ticks += 1
                    ' The first tick clicks Exit. If that closes the form, Application.Run returns
                    ' before a second tick. If it does not, the second tick closes the form, ticks
                    ' becomes 2 and the assertion fails.
                    If ticks = 1 Then Find(Of Button)(form, "ButtonCancel").PerformClick() Else form.Close()
                End Sub
            timer.Start()
            Application.Run(form)
        End Using
        Assert.Equal(1, ticks)
        Assert.True(form.IsDisposed)
    End Sub
End Class
