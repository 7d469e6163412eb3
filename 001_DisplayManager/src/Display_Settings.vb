''' <summary>
''' A settings dialog that copies display colours, battery labels and thresholds, button counts and
''' the racer count from My.Settings into its controls when it loads, then writes them back when
''' Save and Exit is clicked. Each colour combo is filled with every KnownColor value and
''' preselected from the stored colour's name. On save, Color.FromName turns each combo's text back
''' into a Color. Numeric boxes only overwrite settings when their text parses. returnstring is set
''' to "1" only on that save path.
''' </summary>
Public Class Display_Settings
    ''' <summary>
    ''' Stays Nothing unless the form closes through SaveAndExitBTN_Click.
    ''' </summary>
    Public returnstring As String

    Private Sub Display_Settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FillComboBox(BatteryHighCombo, My.Settings.BatteryHighColour.ToString())

        FillComboBox(BatteryMedCombo, My.Settings.BatteryMedColour.ToString())

        FillComboBox(BatteryLowCombo, My.Settings.BatteryLowColour.ToString())

        FillComboBox(MCCombo, My.Settings.MCColour.ToString())

        FillComboBox(BrightCombo, My.Settings.BrightColour.ToString())

        FillComboBox(BlankCombo, My.Settings.BlankDisplayColour.ToString())

        BatteryType1.Text = My.Settings.BatteryType1
        BatteryType2.Text = My.Settings.BatteryType2
        BatteryType3.Text = My.Settings.BatteryType3
        BatteryType4.Text = My.Settings.BatteryType4

        MaxPositions.Text = My.Settings.Racers

        SetBTN1.Text = My.Settings.Set1BTNCount
        SetBTN2.Text = My.Settings.Set2BTNCount
        SetBTN3.Text = My.Settings.Set3BTNCount

        BatteryLowPercentage.Text = My.Settings.BatteryLow
        BatteryHighPercentage.Text = My.Settings.BatteryHigh

        ' When disabled, the box still shows the loaded value, so saving writes that same number
        ' back unchanged.
        MaxPositions.Enabled = Form1.MyFunctionsEnabled(15)

    End Sub

    Private Sub SaveAndExitBTN_Click(sender As Object, e As EventArgs) Handles SaveAndExitBTN.Click

        My.Settings.MCColour = Color.FromName(MCCombo.Text)
        My.Settings.BatteryLowColour = Color.FromName(BatteryLowCombo.Text)
        My.Settings.BatteryMedColour = Color.FromName(BatteryMedCombo.Text)
        My.Settings.BatteryHighColour = Color.FromName(BatteryHighCombo.Text)
        My.Settings.BrightColour = Color.FromName(BrightCombo.Text)
        My.Settings.BlankDisplayColour = Color.FromName(BlankCombo.Text)

        My.Settings.BatteryType1 = BatteryType1.Text
        My.Settings.BatteryType2 = BatteryType2.Text
        My.Settings.BatteryType3 = BatteryType3.Text
        My.Settings.BatteryType4 = BatteryType4.Text

        ' An empty or non-numeric box keeps the setting it had.
        Dim Parsed As Integer
        If Integer.TryParse(BatteryHighPercentage.Text, Parsed) Then My.Settings.BatteryHigh = Parsed
        If Integer.TryParse(BatteryLowPercentage.Text, Parsed) Then My.Settings.BatteryLow = Parsed

        If Integer.TryParse(SetBTN1.Text, Parsed) Then My.Settings.Set1BTNCount = Parsed
        If Integer.TryParse(SetBTN2.Text, Parsed) Then My.Settings.Set2BTNCount = Parsed
        If Integer.TryParse(SetBTN3.Text, Parsed) Then My.Settings.Set3BTNCount = Parsed

        If Integer.TryParse(MaxPositions.Text, Parsed) Then My.Settings.Racers = Parsed

        ' Implicit conversion stores the Integer 1 as the string "1".
        returnstring = 1

        Me.Close()
    End Sub

    Private Sub FillComboBox(combo As ComboBox, instring As String)

        'Stores all known colors into temporary array.
        Dim knownColors As System.Array = [Enum].GetValues(GetType(KnownColor))

        'Sorts array of known colors (alphabetically)
        Array.Sort(knownColors)

        ' Items are boxed KnownColor enum values, so each one displays as its enum name, which is
        ' the text Color.FromName reads back on save.
        For Each color As Object In knownColors
            combo.Items.Add(color)
        Next


        ' A named Color's ToString looks like "Color [Red]", so stripping the wrapper leaves
        ' "Red". FindString then selects the first item that starts with that text, or sets index
        ' -1 and leaves nothing selected if none does.
        Dim colourName As String = Replace(Replace(instring, "Color [", ""), "]", "")
        combo.SelectedIndex = combo.FindString(colourName)

    End Sub

    Private Sub BatteryLowCombo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles BatteryLowCombo.KeyPress, BatteryHighCombo.KeyPress, BatteryMedCombo.KeyPress, BrightCombo.KeyPress, MCCombo.KeyPress, BlankCombo.KeyPress
        ' Only the single typed character is matched, so pressing "B" jumps to the first colour
        ' beginning with B. Setting Handled stops the key from also being typed into the box.
        sender.SelectedIndex() = sender.FindString(e.KeyChar)
        e.Handled = True

    End Sub

End Class
