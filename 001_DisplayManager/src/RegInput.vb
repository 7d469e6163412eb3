Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Registration dialog that loads any stored licence through KeyAuth, accepts a new key typed in or
''' read from a file, shows the unlocked functions and reports through returnstring whether a valid
''' key is in place when it closes.
''' </summary>
Public Class RegInput

    Dim KeyName As String = "DisplayManager"
    ''' <summary>
    ''' Bitmask of licensed functions from KeyAuth.GetKeyFeat; bit n maps to Form1.MyFunctions(n) in
    ''' AddFunctions, and it is reset to 0 when the registration is deleted.
    ''' </summary>
    Public features As Long = 0
    ''' <summary>
    ''' Set only in RegInput_Closing: OK when KeyValid is True, otherwise Cancel, so the caller can
    ''' read it after the form closes.
    ''' </summary>
    Public returnstring As DialogResult = DialogResult.OK
    Dim WindowsProductID As String = ""
    Dim AppName As String = ""
    Dim Username As String = ""
    Dim SerialNumber As String = ""
    Dim Version As String = ""
    Dim KeyCode As String = ""
    Private KeyValid As Boolean = False
    ''' <summary>
    ''' While True, Locked_KeyPress swallows typing in the username, serial and version boxes;
    ''' BtnReg_Click sets it to False for the special unlock code.
    ''' </summary>
    Private LockTB As Boolean = True


    ''' <summary>
    ''' KeyAuth returns the text "Invalid" for any stored value it lacks, so each value is tested
    ''' against that word before it is used.
    ''' </summary>
    Private Sub RegInput_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Username = KeyAuth.GetUsername()
        SerialNumber = KeyAuth.GetSerialNumber()
        Version = KeyAuth.GetVersion()
        KeyCode = KeyAuth.GetKeycode()
        VersionNumberTB.Enabled = False
        UsernameTB.Enabled = False
        SerialNumberTB.Enabled = False
        If Username = "Invalid" Then
            ' Takes the part after the backslash of the Windows account name, so a name with no
            ' backslash has no index 1 and throws.
            Dim UserArray() As String = My.User.Name.Split("\")
            UsernameTB.Text = UserArray(1)
        Else
            UsernameTB.Text = Username
        End If
        If SerialNumber = "Invalid" Then
            ' A fresh uppercase GUID becomes the serial for an unregistered machine, and it is
            ' also kept in the SerialNumber field.
            SerialNumberTB.Text = Guid.NewGuid().ToString().ToUpper()
            SerialNumber = SerialNumberTB.Text
        Else
            SerialNumberTB.Text = SerialNumber
        End If
        Dim Ver() As String = My.Settings.MinimumVer.Split(".")
        If My.Application.IsNetworkDeployed Then
            Ver = My.Application.Info.Version.ToString().Split(".")
        End If
        VersionNumberTB.Text = Ver(0) & "." & Ver(1)
        If Not KeyCode = "Invalid" Then
            KeyCodeTB.Text = KeyCode
            ' The stored key is checked against the stored username, serial and version, not
            ' against the box contents; only a passing key locks the inputs and loads features.
            If KeyAuth.IsKeyValid(KeyCode, Username, SerialNumber, Version) Then
                KeyCodeTB.Enabled = False
                DeleteReg.Enabled = True
                Accept.Enabled = False
                LoadFileBTN.Enabled = False
                features = KeyAuth.GetKeyFeat(KeyCode, Username, SerialNumber, Version)
                KeyValid = True
            End If
        Else
            ' With no stored key there is nothing to remove, so the delete button stays off.
            DeleteReg.Enabled = False
        End If
        ListView1.Columns.Add("Functions", 100, HorizontalAlignment.Center)
        ListView1.View = View.Details
        ListView1.GridLines = True
        ListView1.FullRowSelect = True
        AddFunctions(ListView1, features)
        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
    End Sub
    ''' <summary>
    ''' Rebuilds the list: always "Basic", then one entry per set bit among the low 16 bits of
    ''' Settings. For Settings = 5 (bits 0 and 2) the list is Basic, MyFunctions(0), MyFunctions(2).
    ''' Bits above 32768 are ignored.
    ''' </summary>
    Private Sub AddFunctions(ByRef Item As Object, ByVal Settings As Long)
        Item.Items.Clear()
        Item.Items.Add("Basic")
        If Not Settings = 0 Then
            If Not (Settings And 1) = 0 Then
                Item.Items.Add(Form1.MyFunctions(0))
            End If
            ' Masking leaves either 0 or the bit value, so dividing by the bit gives 0 or 1 and
            ' any non-zero result means the bit is set.
            If Not (Settings And 2) / 2 = 0 Then
                Item.Items.Add(Form1.MyFunctions(1))
            End If
            If Not (Settings And 4) / 4 = 0 Then
                Item.Items.Add(Form1.MyFunctions(2))
            End If
            If Not (Settings And 8) / 8 = 0 Then
                Item.Items.Add(Form1.MyFunctions(3))
            End If
            If Not (Settings And 16) / 16 = 0 Then
                Item.Items.Add(Form1.MyFunctions(4))
            End If
            If Not (Settings And 32) / 32 = 0 Then
                Item.Items.Add(Form1.MyFunctions(5))
            End If
            If Not (Settings And 64) / 64 = 0 Then
                Item.Items.Add(Form1.MyFunctions(6))
            End If
            If Not (Settings And 128) / 128 = 0 Then
                Item.Items.Add(Form1.MyFunctions(7))
            End If
            If Not (Settings And 256) / 256 = 0 Then
                Item.Items.Add(Form1.MyFunctions(8))
            End If
            If Not (Settings And 512) / 512 = 0 Then
                Item.Items.Add(Form1.MyFunctions(9))
            End If
            If Not (Settings And 1024) / 1024 = 0 Then
                Item.Items.Add(Form1.MyFunctions(10))
            End If
            If Not (Settings And 2048) / 2048 = 0 Then
                Item.Items.Add(Form1.MyFunctions(11))
            End If
            If Not (Settings And 4096) / 4096 = 0 Then
                Item.Items.Add(Form1.MyFunctions(12))
            End If
            If Not (Settings And 8192) / 8192 = 0 Then
                Item.Items.Add(Form1.MyFunctions(13))
            End If
            If Not (Settings And 16384) / 16384 = 0 Then
                Item.Items.Add(Form1.MyFunctions(14))
            End If
            If Not (Settings And 32768) / 32768 = 0 Then
                Item.Items.Add(Form1.MyFunctions(15))
            End If
        End If
    End Sub

    Private Sub Accept_Click(sender As Object, e As EventArgs) Handles Accept.Click
        BtnReg_Click()
    End Sub


    Private Sub Locked_KeyPress(sender As Object, e As KeyPressEventArgs) Handles UsernameTB.KeyPress, VersionNumberTB.KeyPress, SerialNumberTB.KeyPress, UsernameTB.KeyPress, SerialNumberTB.KeyPress
        If LockTB = True Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the box contents into the fields, so DeleteReg_Click sees a non-empty KeyCode, and
    ''' then locks every input except the delete button.
    ''' </summary>
    Private Sub KeyGood()
        KeyCode = KeyCodeTB.Text
        Username = UsernameTB.Text
        SerialNumber = SerialNumberTB.Text
        UsernameTB.Enabled = False
        SerialNumberTB.Enabled = False
        KeyCodeTB.Enabled = False
        Accept.Enabled = False
        LoadFileBTN.Enabled = False
        DeleteReg.Enabled = True
        KeyValid = True
    End Sub

    Private Sub KeyBad()
        KeyValid = False
    End Sub

    Private Sub BtnReg_Click()
        ' A fixed code in the key box is not validated. It clears the box and unlocks the username
        ' and serial boxes for both editing and typing, then returns.
        If KeyCodeTB.Text = "0491570156" Then
            KeyCodeTB.Text = ""
            LockTB = False
            UsernameTB.Enabled = True
            SerialNumberTB.Enabled = True
            Exit Sub
        End If
        ' Shows the machine-specific key from KeyAuth, which LoadFileBTN_Click uses to decrypt
        ' licence files.
        If KeyCodeTB.Text = "showkey" Then
            MsgBox("Unique Key is: " & KeyAuth.GetEncryptionKey, vbOKOnly, "Unique Key")
            Exit Sub
        End If
        ' These locals shadow the form fields and trim the box text. The fields change only
        ' through KeyGood.
        Dim Username = Trim(UsernameTB.Text)
        Dim SerialNumber = Trim(SerialNumberTB.Text)
        Dim KeyCode = Trim(KeyCodeTB.Text)
        Dim KeyObject = Trim(KeyName)
        Dim Version = Trim(VersionNumberTB.Text)
        ' On success the key is saved with KeyAuth.SaveReg before the list and UI are updated. On
        ' failure the list drops back to Basic only.
        If KeyAuth.IsKeyValid(KeyCode, Username, SerialNumber, Version) Then
            features = KeyAuth.GetKeyFeat(KeyCode, Username, SerialNumber, Version)
            KeyAuth.SaveReg(KeyCode, Username, SerialNumber, Version)
            AddFunctions(ListView1, features)
            KeyGood()
            MsgBox("License Key Okay", vbOKOnly + vbInformation, "Success")
        Else
            AddFunctions(ListView1, 0)
            MsgBox("License Key Invalid", vbOKOnly + vbInformation, "Failure")
            KeyBad()
        End If
    End Sub

    Private Sub LicenseeCopy_Click(sender As Object, e As EventArgs) Handles LicenseeCopy.Click
        If UsernameTB.Text.Length > 0 Then
            Clipboard.SetText(UsernameTB.Text)
        End If
    End Sub

    Private Sub SerialCopy_Click(sender As Object, e As EventArgs) Handles SerialCopy.Click
        If SerialNumberTB.Text.Length > 0 Then
            Clipboard.SetText(SerialNumberTB.Text)
        End If
    End Sub

    Private Sub KeyCodePaste_Click(sender As Object, e As EventArgs) Handles KeyCodePaste.Click
        ' Pasting is allowed only while the key box is enabled, which means no valid key is locked
        ' in.
        If Clipboard.GetText.Length > 0 And KeyCodeTB.Enabled = True Then
            KeyCodeTB.Text = Clipboard.GetText
        End If
    End Sub

    Private Sub VersionCopy_Click(sender As Object, e As EventArgs) Handles VersionCopy.Click
        If VersionNumberTB.Text.Length > 0 Then
            Clipboard.SetText(VersionNumberTB.Text)
        End If
    End Sub

    Private Sub DeleteReg_Click(sender As Object, e As EventArgs) Handles DeleteReg.Click
        Dim CurrentSerial As String
        ' Tests the KeyCode field, not the box, so it is non-empty only after a stored key was
        ' loaded or KeyGood ran.
        If KeyCode.Length > 0 Then
            If MsgBox("Remove Key Info??", vbYesNo, "Are you sure??") = vbYes Then
                ' The serial is read before DeleteRegistration so the machine keeps the same
                ' serial. It becomes the field value and is passed to CheckKeyDirectory.
                CurrentSerial = KeyAuth.GetSerialNumber()
                KeyAuth.DeleteRegistration()
                Username = ""
                SerialNumber = CurrentSerial
                Version = ""
                KeyCode = ""
                features = 0
                KeyValid = False
                AddFunctions(ListView1, 0)
                ' Restores the unregistered state: clears the key, re-enables entry and loading,
                ' and disables deletion.
                KeyCodeTB.Text = ""
                KeyCodeTB.Enabled = True
                Accept.Enabled = True
                LoadFileBTN.Enabled = True
                DeleteReg.Enabled = False
                KeyAuth.CheckKeyDirectory(CurrentSerial)
            End If
        Else
            MsgBox("No key info to remove", vbOKOnly + vbInformation, "Failure")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Label1_DoubleClick(sender As Object, e As EventArgs)
        UsernameTB.Enabled = True
        SerialNumberTB.Enabled = True
    End Sub
    ''' <summary>
    ''' Closing fires for the close button and for any other close, so returnstring always reflects
    ''' the final KeyValid.
    ''' </summary>
    Private Sub RegInput_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If KeyValid = True Then
            returnstring = DialogResult.OK
        Else
            returnstring = DialogResult.Cancel
        End If
    End Sub
    ''' <summary>
    ''' Reads a licence file of four lines, each encrypted with KeyAuth's machine key: key code,
    ''' username, serial, version. A cancelled dialog, a read or decrypt error, or fewer than four
    ''' lines ends in the Catch message.
    ''' </summary>
    Private Sub LoadFileBTN_Click(sender As Object, e As EventArgs) Handles LoadFileBTN.Click
        Dim FileLines() As String
        OpenFileDialog1.ShowDialog()
        If Not OpenFileDialog1.FileName = "Licence.DM" Then

            Try
                FileLines = File.ReadAllLines(OpenFileDialog1.FileName)
                Dim uniuekey = KeyAuth.GetEncryptionKey
                Dim Reg1 As String = Encryption.Decrypt(FileLines(0), uniuekey)
                Dim Reg2 As String = Encryption.Decrypt(FileLines(1), uniuekey)
                Dim Reg3 As String = Encryption.Decrypt(FileLines(2), uniuekey)
                Dim Reg4 As String = Encryption.Decrypt(FileLines(3), uniuekey)
                If KeyAuth.IsKeyValid(Reg1, Reg2, Reg3, Reg4) Then
                    ' The boxes are filled before KeyGood so that it copies the file's values into
                    ' the fields.
                    KeyCodeTB.Text = Reg1
                    UsernameTB.Text = Reg2
                    SerialNumberTB.Text = Reg3
                    VersionNumberTB.Text = Reg4
                    features = KeyAuth.GetKeyFeat(Reg1, Reg2, Reg3, Reg4)
                    KeyAuth.SaveReg(Reg1, Reg2, Reg3, Reg4)
                    AddFunctions(ListView1, features)
                    KeyGood()
                    MsgBox("License File Okay", vbOKOnly + vbInformation, "Success")
                Else
                    MsgBox("License File Invalid", vbOKOnly + vbCritical, "Failure")
                End If
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical, "File could not be read")
            End Try
        End If

    End Sub
End Class
