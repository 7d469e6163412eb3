Imports System.Drawing
Imports System.Windows.Forms

Public Module CommonUses

    ' <summary> kills a process in task manager, must use name without exe </summary>
    Public Sub KillProcess(ByVal ProcessToKill As String)
        ' The outer Try also swallows any failure of the lookup itself, so the caller never learns
        ' whether anything was stopped. A name that matches no process gives an empty array, and
        ' the loop does nothing.
        Try
            Dim P() = Process.GetProcessesByName(ProcessToKill)
            For Each p1 In P
                ' Each kill has its own Try, so a process that has already exited or cannot be
                ' stopped does not prevent the remaining matches from being killed.
                Try
                    p1.Kill()
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the text in a modal critical message box and returns only after the user closes it.
    ''' The file classes below send their exception messages here.
    ''' </summary>
    Public Sub SendErrorMessage(ByVal Ex As String)
        MsgBox(Ex, MsgBoxStyle.Critical, "Something Went Wrong")
    End Sub

    ' <summary> removes all non-number characters, this is helpful for serial ports </summary>
    Public Function ReturnDigits(ByVal strin As String) As String
        Dim str As String = ""
        Dim ch As Char

        ' Comparing a string to Nothing with = also matches an empty string, so both Nothing and
        ' "" return "".
        If strin = Nothing Then
            Return str
        End If

        For Each ch In strin.ToCharArray
            ' Char.IsDigit accepts any Unicode decimal digit, not only 0 to 9. Example: "COM12"
            ' becomes "12".
            If Char.IsDigit(ch) = True Then
                str = str & ch
            End If
        Next
        Return str
    End Function

    ' <summary> converts the feature number into an array of flags, one per bit </summary>
    Public Function FunctionNumberToBool(ByVal Settings As Long) As Boolean()
        ' An upper bound of 16 gives 17 elements. Indexes 0 to 15 mirror bits 0 to 15, index 16 is
        ' never assigned and stays False, and bits of Settings above 15 are ignored.
        Dim Functions(16) As Boolean

        ' Example: Settings = 5 (binary 101) sets Functions(0) and Functions(2) to True and every
        ' other flag to False.
        If (Settings And 1) <> 0 Then
            Functions(0) = True
        Else
            Functions(0) = False
        End If
        ' Masking leaves either 0 or the bit's own value, so dividing by that value gives 0 or 1,
        ' and the test only asks whether the bit is set.
        If (Settings And 2) / 2 <> 0 Then
            Functions(1) = True
        Else
            Functions(1) = False
        End If
        If (Settings And 4) / 4 <> 0 Then
            Functions(2) = True
        Else
            Functions(2) = False
        End If
        If (Settings And 8) / 8 <> 0 Then
            Functions(3) = True
        Else
            Functions(3) = False
        End If
        If (Settings And 16) / 16 <> 0 Then
            Functions(4) = True
        Else
            Functions(4) = False
        End If
        If (Settings And 32) / 32 <> 0 Then
            Functions(5) = True
        Else
            Functions(5) = False
        End If
        If (Settings And 64) / 64 <> 0 Then
            Functions(6) = True
        Else
            Functions(6) = False
        End If
        If (Settings And 128) / 128 <> 0 Then
            Functions(7) = True
        Else
            Functions(7) = False
        End If
        If (Settings And 256) / 256 <> 0 Then
            Functions(8) = True
        Else
            Functions(8) = False
        End If
        If (Settings And 512) / 512 <> 0 Then
            Functions(9) = True
        Else
            Functions(9) = False
        End If
        If (Settings And 1024) / 1024 <> 0 Then
            Functions(10) = True
        Else
            Functions(10) = False
        End If
        If (Settings And 2048) / 2048 <> 0 Then
            Functions(11) = True
        Else
            Functions(11) = False
        End If
        If (Settings And 4096) / 4096 <> 0 Then
            Functions(12) = True
        Else
            Functions(12) = False
        End If
        If (Settings And 8192) / 8192 <> 0 Then
            Functions(13) = True
        Else
            Functions(13) = False
        End If
        If (Settings And 16384) / 16384 <> 0 Then
            Functions(14) = True
        Else
            Functions(14) = False
        End If
        If (Settings And 32768) / 32768 <> 0 Then
            Functions(15) = True
        Else
            Functions(15) = False
        End If
        Return Functions
    End Function

    ' <summary> remembers the relative layout of controls and scales them with their parent </summary>
    Public Class Resizer
        ''' <summary>
        ''' Keyed by control instance. It is filled only by FindAllControls, so ResizeAllControls
        ''' changes nothing until that has run on the same tree.
        ''' </summary>
        Private ctrlDict As New Dictionary(Of Control, ControlInfo)

        ''' <summary>
        ''' Walks the control tree depth-first. Calling it again on a control that is already
        ''' recorded makes Add throw; the Try swallows that, so the first layout is kept. The
        ''' recursion sits outside the Try, so children are still visited.
        ''' </summary>
        Public Sub FindAllControls(ByVal thisCtrl As Control)
            For Each ctl As Control In thisCtrl.Controls
                Try
                    If Not IsNothing(ctl.Parent) Then
                        Dim parentHeight As Integer = ctl.Parent.Height
                        Dim parentWidth As Integer = ctl.Parent.Width

                        Dim c As New ControlInfo
                        c.name = ctl.Name
                        c.parentName = ctl.Parent.Name
                        ' These are fractions, not percentages. For example, Top 50 in a parent
                        ' 200 high stores 0.25. A parent of zero size gives infinity or NaN here
                        ' rather than an exception.
                        c.topOffsetPercent = Convert.ToDouble(ctl.Top) / Convert.ToDouble(parentHeight)
                        c.leftOffsetPercent = Convert.ToDouble(ctl.Left) / Convert.ToDouble(parentWidth)
                        c.heightPercent = Convert.ToDouble(ctl.Height) / Convert.ToDouble(parentHeight)
                        c.widthPercent = Convert.ToDouble(ctl.Width) / Convert.ToDouble(parentWidth)
                        ' The original size and font are kept so that every later resize scales
                        ' from the first layout instead of compounding on the previous one.
                        c.originalFontSize = ctl.Font.Size
                        c.originalHeight = ctl.Height
                        c.originalWidth = ctl.Width
                        ctrlDict.Add(ctl, c)
                    End If
                Catch ex As Exception
                End Try

                If ctl.Controls.Count > 0 Then
                    FindAllControls(ctl)
                End If
            Next
        End Sub

        Public Sub ResizeAllControls(ByVal thisCtrl As Control)
            Dim heightRatio, fontRatio As Single
            Dim ctlFont As Font

            For Each ctl As Control In thisCtrl.Controls
                Try
                    If Not IsNothing(ctl.Parent) Then
                        Dim parentHeight As Integer = ctl.Parent.Height
                        Dim parentWidth As Integer = ctl.Parent.Width

                        Dim c As New ControlInfo
                        Try
                            If ctrlDict.TryGetValue(ctl, c) Then
                                ' Example: a widthPercent of 0.25 in a parent now 800 wide gives
                                ' Width 200. Int drops any fraction before CInt converts.
                                ctl.Width = CInt(Int(parentWidth * c.widthPercent))
                                ctl.Height = CInt(Int(parentHeight * c.heightPercent))
                                ctl.Top = CInt(Int(parentHeight * c.topOffsetPercent))
                                ctl.Left = CInt(Int(parentWidth * c.leftOffsetPercent))

                                ctlFont = ctl.Font
                                ' The ratio uses the size the control actually accepted, so it
                                ' must follow the assignments above. Example: an original 100x20
                                ' at font size 8, grown to 200x40, gives ratios of 2 and 2, so the
                                ' font becomes 16.
                                Dim widthRatio As Single = CSng(ctl.Width / c.originalWidth)
                                heightRatio = CSng(ctl.Height / c.originalHeight)
                                fontRatio = (widthRatio + heightRatio) / 2
                                ' A zero original width or height gives an infinite ratio. The
                                ' Font constructor then throws, and the inner Catch swallows it,
                                ' so the control keeps its new bounds with its old font.
                                ctl.Font = New Font(ctlFont.FontFamily, c.originalFontSize * fontRatio, ctlFont.Style)
                            End If
                        Catch
                        End Try
                    End If
                Catch ex As Exception
                End Try

                ' Recursing only after this control is resized lets its children scale against the
                ' parent's new size. A control missing from the dictionary is skipped, but its
                ' children are still visited.
                If ctl.Controls.Count > 0 Then
                    ResizeAllControls(ctl)
                End If
            Next
        End Sub

        ''' <summary>
        ''' One snapshot per control. The offset and size fields are fractions of the parent's size
        ''' at the moment of capture.
        ''' </summary>
        Private Structure ControlInfo
            Public name As String
            Public parentName As String
            Public leftOffsetPercent As Double
            Public topOffsetPercent As Double
            Public heightPercent As Double
            Public originalHeight As Integer
            Public originalWidth As Integer
            Public widthPercent As Double
            Public originalFontSize As Single
        End Structure
    End Class

End Module
