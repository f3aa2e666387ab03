''' <summary>
''' Wraps ProgressBar so that on Windows newer than XP the drawn fill matches Value/Maximum. Members
''' are Shadows, not Overrides, so code holding a plain ProgressBar reference reaches the base
''' members and skips this scaling.
''' </summary>
Public Class CustomProgressBar
    Inherits ProgressBar

    Private m_MyMaximum As Integer
    Private m_MyValue As Integer

    Public Sub New()
        MyBase.New()

        '--- Retain this boolean test...
        '    it improves the appearance of the control at the
        '    expense of correct functionality IF AND ONLY IF, the
        '    OS being used is NOT Windows XP
        If (System.Environment.OSVersion.Platform = PlatformID.Win32NT) AndAlso
                            (System.Environment.OSVersion.Version.Major > 5) Then

            '--- Use [m_MyMaximum] to mimick the value of the
            '    legacy .NET ProgressBar class .Maximum property
            '--- Use [m_MyValue] to mimick the value of the
            '    legacy .NET ProgressBar class .Value property
            '--- These variable names are being prefixed with
            '    "My" in an unsuccessful attempt to distance them
            '    from the legacy values of their counterparts...
            m_MyMaximum = (MyBase.Maximum * 100)
            m_MyValue = 0

        Else

            ' A zero size in both means no size constraint.
            Me.MinimumSize = New Size(0, 0)
            Me.MaximumSize = New Size(0, 0)

        End If

    End Sub

    Public Shadows Property Value() As Integer
        Get

            '--- Is the OS of the type that does NOT
            '    support the use of visual styles to
            '    achieve a "smooth lookin'" bar graph...
            If (System.Environment.OSVersion.Platform = PlatformID.Win32NT) AndAlso
                                    (System.Environment.OSVersion.Version.Major > 5) Then

                ' The stored value is kept times 100, so this returns what was last set.
                Return CInt(m_MyValue / 100)

            Else

                Return MyBase.Value

            End If

        End Get
        Set(ByVal value As Integer)
            If (System.Environment.OSVersion.Platform = PlatformID.Win32NT) AndAlso
                                    (System.Environment.OSVersion.Version.Major > 5) Then

                '--- Windows XP ignores the [value] argument passed by the
                '    [Maximum] property if the visual style is NOT selected to "off"...
                '    The property is ALWAYS equal to 100, if visuals are set to "on"...

                '--- Do I need to(1) or can I(2) reset the bar "prior" to
                '    assigning it's new value?
                If ((value = 0) And (m_MyValue <> 0)) Then
                    '--- (1)
                    MyBase.Value = 0
                    m_MyValue = 0
                ElseIf value <> 0 Then

                    '--- (2)
                    '    If the visual style is "smoothing" the bar and the OS sees that
                    '    the value equals "0", then the OS will "artiticially" assign a value
                    '    to the bar to "speed the loading process" along...
                    If MyBase.Value = 0 And value > 0 Then
                        ' Starts the bar at half the base maximum and waits 200 ms on the calling
                        ' thread; DoEvents can run other queued UI events here.
                        MyBase.Value = CInt(MyBase.Maximum / 2)
                        MyBase.Refresh()
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                    End If

                    '--- The incoming percentage to the bar...
                    Dim myIncomingPercent As Double = (value / (m_MyMaximum / 100))

                    '--- Close to the MAXIMUM value?
                    If MyBase.Value > (Integer.MaxValue / (1 / myIncomingPercent)) Then
                        MyBase.Value = CInt((MyBase.Maximum / 2) * myIncomingPercent)
                        MyBase.Maximum = CInt(MyBase.Maximum / 2)
                    End If

                    '--- Close to the MINIMUM value?
                    If (MyBase.Value / myIncomingPercent) = 0 Then
                        ' Maximum is set before Value so the new value lies within range; 10000 *
                        ' 0.25 puts 2500.
                        MyBase.Maximum = 10000
                        MyBase.Value = CInt(MyBase.Maximum * myIncomingPercent)
                    End If

                    '--- Certain that NONE of the edge cases interfere, proceed...
                    If myIncomingPercent > 0 Then
                        '--- Assign [MyBase.Maximum] the value that (combined)
                        '    with the current value of [MyBase.Value] will
                        '    calculate the appropriate percentage
                        '    being passed into the value property
                        '    in order to fill the bar concurrently
                        '    with each invocation of this property...
                        MyBase.Maximum = CInt(MyBase.Value / myIncomingPercent)

                        '--- If the process is in it's final stage and the
                        '    bar is not "catching up" for some reason (usually
                        '    due to a "logjam" or a slow computer), let's give
                        '    the bar enough time to catch up by inserting delay
                        '    upon each iteration of this property...
                        If myIncomingPercent = 1 Then

                            MyBase.Refresh()
                            Application.DoEvents()
                            System.Threading.Thread.Sleep(400)

                        End If

                    End If

                    '--- NOW, assign the proper value to [m_myValue]...
                    m_MyValue = (value * 100)

                End If

            Else

                ' On reaching the maximum, the 400 ms pause lets the full bar show before the
                ' caller carries on.
                If ((value = MyBase.Maximum) And
                                    (MyBase.Value <> value)) Then

                    MyBase.Value = value
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(400)

                Else

                    MyBase.Value = value

                End If

            End If

        End Set
    End Property

    Public Shadows Property Maximum() As Integer
        Get

            '--- Is the OS of the type that does NOT
            '    support the use of visual styles to
            '    achieve a "smooth lookin'" bar graph...
            If (System.Environment.OSVersion.Platform = PlatformID.Win32NT) AndAlso
                                    (System.Environment.OSVersion.Version.Major > 5) Then

                '--- Need only return the maximum value's actual value...
                Return CInt(m_MyMaximum / 100)

            Else

                '--- Just treat the property "normally" (i.e.,
                '        enable the base class to handle it...
                Return MyBase.Maximum

            End If

        End Get
        Set(ByVal value As Integer)

            '--- Is the OS (of the running system) of the type that
            '    does NOT support the use of visually styles to
            '    achieve a "smooth lookin'" bar graph...
            If (System.Environment.OSVersion.Platform = PlatformID.Win32NT) AndAlso
                                    (System.Environment.OSVersion.Version.Major > 5) Then

                '--- Working with ENGINEERING data input means that
                '    the MAXIMUM value, the data entry value, that is,
                '    will ALWAYS be in 1/100 units. Therefore, the current
                '    3.5.11 .NET maximum property value range allowed, Int32 (1 to
                '        2,147,483,647), coupled with this engineering convention of
                '        dealing to only two decimal places, is more than adequate to cover
                '        the data input range of our controls...

                '--- Note that [m_MyMaximum] is being assigned the value agnostically.
                '    It will be up to the "getter"(s) property to mitigate whether
                '    [m_MyMaximum] needs to be modded in some way prior
                '    to returning its' value...
                m_MyMaximum = (value * 100)

                ' Ratio of the current value to the new maximum; above 1 means the value now
                ' exceeds it.
                Dim myPercent As Double = (m_MyValue / m_MyMaximum)
                If myPercent > 1 And myPercent <> 1 Then

                    '--- If the incoming maximum would result in
                    '    a current percent value in excess of 1 (or 100%),
                    '    then there must be a scale correction...
                    MyBase.Maximum = CInt(MyBase.Value / myPercent)

                ElseIf myPercent = 1 Then

                    '--- The bar is equal to or larger than the incoming maximum value...
                    MyBase.Maximum = 100
                    MyBase.Value = 100

                End If

                ' The limit is half of Integer.MaxValue (2147483647 / 2).
                If MyBase.Value > 1073741823.5 Then

                    '--- If the bar's current value is getting close to data type's
                    '    maximum value, then resize the bar correctly...
                    MyBase.Value = 100

                End If

            Else

                MyBase.Maximum = value

            End If

        End Set
    End Property

    ''' <summary>
    ''' Uses the shadowed Value and Maximum, so the result is clamped at Maximum. The 30 ms sleep
    ''' blocks the calling thread.
    ''' </summary>
    Public Sub Increment(Optional ByVal Delay As Boolean = True)
        If (Me.Value + Me.Step) > Me.Maximum Then
            Me.Value = Me.Maximum
        Else
            Me.Value += Me.Step
        End If
        If Delay Then
            System.Threading.Thread.Sleep(30)
        End If
    End Sub
    Public Sub Increment(ByVal value As Integer, Optional ByVal Delay As Boolean = True)
        ' Uses the shadowed Value and Maximum, so the result is clamped at Maximum.
        If (Me.Value + value) > Me.Maximum Then
            Me.Value = Me.Maximum
        Else
            Me.Value += value
        End If
        If Delay Then
            System.Threading.Thread.Sleep(30)
        End If
    End Sub

    Public Sub StartProgressBar(ByVal StartMax As Integer)
        Me.BringToFront()
        ' Value is reset before Maximum is set to 100.
        Me.Value = 0
        Me.Maximum = 100
        Me.Visible = True
        ' With the default 50 this sets 0, 10, ... 50: six steps, about 600 ms, blocking the
        ' caller.
        For i = 0 To StartMax Step 10
            Me.Value = i
            System.Threading.Thread.Sleep(100)
        Next
    End Sub
    Public Sub StartProgressBar()
        StartProgressBar(50)
    End Sub

    Public Sub EndProgressBar()
        ' Continues from 60, which matches the default StartMax of 50; ends hidden after about 500
        ' ms.
        For i = 60 To 100 Step 10
            Me.Value = i
            System.Threading.Thread.Sleep(100)
        Next
        Me.Visible = False
    End Sub


End Class
