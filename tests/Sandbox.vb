Imports System.IO
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A Windows folder and a registry of the test run's own, and the message boxes and dialogs that a
''' click opens, answered as a user answers them.
''' </summary>
Friend Module Sandbox

    Friend ReadOnly Run As String = Path.Combine(Path.GetTempPath(), "LogonBackgroundChanger.Tests-" & Path.GetRandomFileName())
    Friend Const BackgroundKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Authentication\LogonUI\Background"
    Friend Const ChangerKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\LogonBackgroundChanger"
    Friend Const Windows7 As String = "Microsoft Windows 7 Professional"
    Private Folder As String

    Sub New()
        ' Mono keeps HKEY_LOCAL_MACHINE where this names, read once at its first use.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Run, "registry"))
    End Sub

    ''' <summary>Starts a test with an empty registry and a new Windows folder as the current one.</summary>
    Function Fresh() As String
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE", False)
        Folder = Path.Combine(Run, Path.GetRandomFileName())
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Folder, "Windows")).FullName
        Environment.SetEnvironmentVariable("OSFULLNAME", Windows7)
        Return Folder
    End Function

    ''' <summary>The JPEG that Apply wrote for this test's Windows folder, or Nothing.</summary>
    Function WrittenBackground() As String
        Return Directory.GetFiles(Folder, "*backgroundDefault.jpg", SearchOption.AllDirectories).SingleOrDefault()
    End Function

    ''' <summary>
    ''' Clicks the button and returns the captions of the message boxes and dialogs that it opens: a
    ''' file dialog gets the file name typed in and Open, where one is given; the others the answer.
    ''' </summary>
    Function Click(button As Button, Optional answer As DialogResult = DialogResult.OK, Optional fileName As String = Nothing) As List(Of String)
        Dim answered As New List(Of Form)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not answered.Contains(f)).ToArray()
                        answered.Add(box)
                        Dim nameBox = box.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                        If nameBox IsNot Nothing AndAlso fileName IsNot Nothing Then
                            nameBox.Text = fileName
                            box.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                        Else
                            box.DialogResult = answer
                        End If
                    Next
                End Sub
            timer.Start()
            button.PerformClick()
        End Using
        Return answered.Select(Function(f) f.Text).ToList()
    End Function
End Module
