' Lets the user choose an image and apply it as the Windows 7 logon screen background. On load,
' the form fills its controls from the stored image path and the current OEMBackground switch.
' Browse sets the path and preview. Apply checks the OS, makes sure the oobe\info\backgrounds
' folder exists, and test-converts the image to JPEG in a temp file to check its size. It then
' writes backgroundDefault.jpg, stores the source path, and sets the switch from the checkbox. The
' Windows folder comes from a kernel32 call through GetPath.
Imports Microsoft.Win32

Public Class Form_Main

    ''' <summary>
    ''' ANSI Windows API that copies the Windows directory path into a caller-supplied buffer of
    ''' nSize characters.
    ''' </summary>
    Private Declare Function GetWindowsDirectory Lib "kernel32" _
   Alias "GetWindowsDirectoryA" ( _
   ByVal lpBuffer As String, _
   ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' Passes a buffer of 255 spaces, so the returned string still carries the API's null
    ''' terminator and leftover padding; callers must strip both.
    ''' </summary>
    Private Function GetPath() As String
        Dim lpBuff As String
        lpBuff = Space$(255)
        GetWindowsDirectory(lpBuff, Len(lpBuff))
        GetPath = lpBuff
    End Function
    ''' <summary>
    ''' Wired to ButtonCancel despite its name, and ends the whole application rather than just this
    ''' form.
    ''' </summary>
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Each failed check shows a message and returns before anything is written to the registry or
    ''' the backgrounds folder.
    ''' </summary>
    Private Sub ButtonApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApply.Click
        ' Stays 0 unless the checkbox is ticked; it becomes the OEMBackground value.
        Dim Value As Integer = 0
        Dim result As DialogResult
        Dim WinDir As String

        ' Prefix match on the OS name, so "Microsoft Windows 7 Professional" passes and any other
        ' name stops here.
        If My.Computer.Info.OSFullName.StartsWith("Microsoft Windows 7") <> True Then
            MessageBox.Show("You must be running Microsoft Windows 7 in order to use this program", _
                            "Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error, _
                            MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' A buffer holding "C:\Windows", a null and then spaces becomes "C:\Windows" after Trim
        ' and TrimEnd, then "C:\Windows\".
        WinDir = GetPath.Trim().TrimEnd(vbNullChar) & "\"
        ' The folders are created before the file checks, so they remain even if a later check
        ' cancels the apply.
        If My.Computer.FileSystem.DirectoryExists(WinDir + "System32\oobe\info") = False Then
            My.Computer.FileSystem.CreateDirectory(WinDir + "System32\oobe\info")
        End If
        If My.Computer.FileSystem.DirectoryExists(WinDir + "System32\oobe\info\backgrounds") = False Then
            My.Computer.FileSystem.CreateDirectory(WinDir + "System32\oobe\info\backgrounds")
        End If
        ' Both answers end this call; after browsing, the user must press Apply again.
        If FileSelectionBox.Text.Trim() = "" Then
            result = MessageBox.Show("There is no picture file selected, would you like to select one now?", _
                                     "No File Selected", _
                                     MessageBoxButtons.YesNo, _
                                     MessageBoxIcon.Warning)
            Select Case result
                Case Windows.Forms.DialogResult.Yes
                    ButtonBrowse_Click(Me, e)
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
        End If
        If My.Computer.FileSystem.FileExists(FileSelectionBox.Text) <> True Then
            MessageBox.Show("The image file specified does not exist, please ensure that it is present on your computer.", "Error - File Not Found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim tempfile As String
        Try
            ' Trial conversion that only measures the JPEG size; the temp file is deleted on every
            ' path out of this block.
            tempfile = FileIO.FileSystem.GetTempFileName()
            Using img As New Bitmap(FileSelectionBox.Text)
                img.Save(tempfile, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
            Dim fnfo As New System.IO.FileInfo(tempfile)
            ' 262144 bytes is 256 × 1024, the 256KB named in the message.
            If (fnfo.Length > 262144) Then
                If fnfo.Exists = True Then
                    fnfo.Delete()
                End If
                MessageBox.Show("The image file specified would be over 256KB when converted to a JPG file and too large to use. Please select another file.", _
                                 "Error - File Too Large", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Error)
                Exit Sub
            End If
            If fnfo.Exists = True Then
                fnfo.Delete()
            End If
        Catch ex As Exception
            ' Bitmap throws on files it cannot decode, landing here; any temp file already written
            ' is removed.
            If My.Computer.FileSystem.FileExists(tempfile) = True Then
                My.Computer.FileSystem.DeleteFile(tempfile)
            End If
            MessageBox.Show("The image file specified is not of the correct format. Logon Background Changer cannot convert it to JPG format for use as a logon screen. Please select another file.", _
                                 "Error - Incorrect Format", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Error)
            Exit Sub
        End Try
        

        If UseScreenCheck.Checked = True Then
            Value = 1
        End If

        ' Writing under HKEY_LOCAL_MACHINE and into System32 needs administrator rights.
            Try
                ' Converts from the source again rather than reusing the temp file, deleting any
                ' existing backgroundDefault.jpg first.
                Dim destinationFile As String = WinDir + "System32\oobe\info\backgrounds\backgroundDefault.jpg"
                Using img As New Bitmap(FileSelectionBox.Text)
                    If My.Computer.FileSystem.FileExists(destinationFile) = True Then
                        My.Computer.FileSystem.DeleteFile(destinationFile)
                    End If
                    img.Save(destinationFile, System.Drawing.Imaging.ImageFormat.Jpeg)
                End Using
                ' Form_Main_Load reads PersistFile back to restore the last applied path.
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\LogonBackgroundChanger", "PersistFile", FileSelectionBox.Text)
            Catch ex As Exception
                ' Any exception in the copy or the path write lands here.
                MessageBox.Show("The image file specified is not of the correct format. Logon Background Changer cannot convert it to JPG format for use as a logon screen. Please select another file.", _
                                 "Error - Incorrect Format", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Error)
                Exit Sub
            End Try
        ' The switch is written only after the copy, so a failed copy leaves it as it was.
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Authentication\LogonUI\Background", "OEMBackground", Value)
        ' Reached only after the image, the path and the switch are all written.
        MessageBox.Show("The changes were successfully applied.", "Changes Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' The box changes only on OK, but the preview is reset either way, so a cancel shows the
    ''' current path's image again.
    ''' </summary>
    Private Sub ButtonBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        Dim objOFD As New System.Windows.Forms.OpenFileDialog
        objOFD.Title = "Select Image"
        objOFD.Filter = "JPEG Image (*.jpeg;*.jfif;*.jpg)|*.jpeg;*.jfif;*.jpg|Bitmap Image (*.bmp)|*.bmp|PNG Image (*.png)|*.png|All Files (*.*)|*.*"
        Dim result As DialogResult = objOFD.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            FileSelectionBox.Text = objOFD.FileName
        End If
        PreviewBox.ImageLocation = FileSelectionBox.Text
    End Sub

    Private Sub Form_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A missing value falls back to the given defaults, "" and 0.
        FileSelectionBox.Text = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\LogonBackgroundChanger", "PersistFile", "")
        Dim Value As Integer = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Authentication\LogonUI\Background", "OEMBackground", 0)
        ' Any positive value ticks the box; Apply itself writes only 0 or 1.
        If Value > 0 Then
            UseScreenCheck.Checked = True
        Else
            UseScreenCheck.Checked = False
        End If
    End Sub
End Class
