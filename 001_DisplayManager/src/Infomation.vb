''' <summary>
''' Shows the licence details held by a RegPlug object: the expiry text, the registered name, and a
''' list of the functions that are switched on. The caller must set Registration before the form
''' loads, because the Load handler reads _LoadedRegKey from it. Load builds a one-column details
''' ListView, and AddFunctions fills it from the Features bit mask, using names from
''' Form1.MyFunctions. Clicking the licence text can end the dialog with Abort through returnstring,
''' which the caller reads once the dialog closes.
''' </summary>
Public Class Infomation
    ''' <summary>
    ''' Stays OK unless Licence_Click changes it to Abort.
    ''' </summary>
    Public returnstring As DialogResult = System.Windows.Forms.DialogResult.OK
    Dim WindowsProductID As String = ""
    Public Registration As FenteTia.RegPlug


    Private Sub Infomation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A display name of "Invalid" is shown as "None" below.
        Dim RegText As String = Registration._LoadedRegKey.DisplayName

        Licence.Text = Registration.GetExpiry()

        If RegText <> "Invalid" Then
            RegName.Text = RegText
        Else
            RegName.Text = "None"
        End If


        ListView1.Columns.Add("Functions", 100, HorizontalAlignment.Center)
        ListView1.View = View.Details
        ListView1.GridLines = True
        ListView1.FullRowSelect = True

        AddFunctions(ListView1, Registration._LoadedRegKey.Features)

        ' Resizing happens after the items are added and fits the column to its header text.
        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

    End Sub

    ''' <summary>
    ''' Always adds "Basic", then one entry for each set bit k in the low 16 bits of Settings, using
    ''' MyFunctions(k). For example, Settings = 5 (bits 0 and 2) adds Basic, MyFunctions(0) and
    ''' MyFunctions(2). Higher bits are ignored, and Item is late-bound, so it needs an Items.Add
    ''' member.
    ''' </summary>
    Private Sub AddFunctions(ByRef Item As Object, Settings As Integer)
        Item.Items.Add("Basic") 'Always allow this mode
        If Settings <> 0 Then
            If Settings And 1 Then
                Item.Items.Add(Form1.MyFunctions(0))
            End If
            ' Masking and then dividing gives 1 when the bit is set and 0 otherwise, so each test
            ' acts as a plain bit check.
            If ((Settings And 2) / 2) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(1))
            End If
            If ((Settings And 4) / 4) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(2))
            End If
            If ((Settings And 8) / 8) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(3))
            End If
            If ((Settings And 16) / 16) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(4))
            End If
            If ((Settings And 32) / 32) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(5))
            End If
            If ((Settings And 64) / 64) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(6))
            End If
            If ((Settings And 128) / 128) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(7))
            End If
            If ((Settings And 256) / 256) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(8))
            End If
            If ((Settings And 512) / 512) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(9))
            End If
            If ((Settings And 1024) / 1024) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(10))
            End If
            If ((Settings And 2048) / 2048) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(11))
            End If
            If ((Settings And 4096) / 4096) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(12))
            End If
            If ((Settings And 8192) / 8192) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(13))
            End If
            If ((Settings And 16384) / 16384) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(14))
            End If
            If ((Settings And 32768) / 32768) <> 0 Then
                Item.Items.Add(Form1.MyFunctions(15))
            End If
        End If

    End Sub


    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        uniFunctions.AccessHelp()

    End Sub

    Private Sub Licence_Click(sender As Object, e As EventArgs) Handles Licence.Click
        'check for simulated license
        If Registration.DeleteIfTemp Then
            ' Runs only when DeleteIfTemp returns True, so the caller sees Abort instead of OK.
            returnstring = System.Windows.Forms.DialogResult.Abort
            Close()
        End If
    End Sub
End Class
