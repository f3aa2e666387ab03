Imports System.Data.SQLite
Imports System.Text.RegularExpressions
Imports System.Math
Imports Microsoft.Win32


Module Globals

#Region "Import/Export Globals"
    'Global variable to hold exception message when importing remote trips
    Public ImportExceptionMessage As String = ""

    'Global variable to hold the current report name while being generated
    Public CurrentReportName As String = ""
    Public CurrentSubReportName As String = ""

    ''' <summary>
    ''' Both start at DateTime.MinValue until an import sets them.
    ''' </summary>
    Public ClientImportStartDate As DateTime = New DateTime()
    Public ClientImportEndDate As DateTime = New DateTime()

    Public DataPanel As String = ""

    Public TabletTripIndex As Integer = -1
    Public TabletCatchIndex As Integer = -1
    Public TabletReleaseIndex As Integer = -1
    Public TabletBioDataIndex As Integer = -1
    Public HandheldTripIndex As Integer = -1
    Public HandheldCatchIndex As Integer = -1
    Public HandheldFisheryIndex As Integer = -1

    Public Const ProgressBarSleepTime As Integer = 30

#End Region

#Region "On The Water Globals"

    Public OnWaterFilterBy() As ListViewItem
    Public DockKeptFilterBy() As ListViewItem
    Public DockReleasedFilterBy() As ListViewItem
    Public MapFilterBy() As ListViewItem
    Public SelectedDevice As String = ""
    Public Const DEVICE_HANDHELD As String = "Handheld"
    Public Const DEVICE_TABLET As String = "Tablet"
    Public Const DEVICE_HALIBUT As String = "Quota Halibut"
    Public Const DEVICE_PAPER_LOG As String = "Paper Logbook"
    Public Const DEVICE_MAMMAL As String = "Mammal"

    Public CatchBy As String = ""
    Public Const CATCH_BY_LODGE As String = "By Lodge"
    Public Const CATCH_BY_GUIDE As String = "By Guide"
    Public Const CATCH_BY_CLIENT As String = "By Client"
    Public Const CATCH_BY_ROOM As String = "By Room"


#End Region

#Region "General Globals"

    Public Program As String = ""
    ''' <summary>
    ''' Because this is False, IsMammalMode always returns False and the Mammals registry branches
    ''' are not taken.
    ''' </summary>
    Public Const KrestMode As Boolean = False
    Public Const JQueryMobileMode As Boolean = True

    ''' <summary>
    ''' Captured once, when the module is first used; it does not advance.
    ''' </summary>
    Public RunDate As Date = Date.Now

    Public Const HALIBUT_MODULE_NAME As String = "HALIBUTLOGBOOK"
    Public Const PAPER_LOG_MODULE_NAME As String = "PAPERLOGBOOK"
    Public Const TABLET_MODULE_NAME As String = "Tablet"

#End Region

#Region "Global Forms"

    Public MessageForm As New MessageForm("", "")
    Public DecisionForm As New MessageForm("", "YesNo", "")

#End Region

#Region "Regex"
    ''' <summary>
    ''' Empty input matches. Nine digits at most keeps any match within Int32: 999,999,999 &lt;
    ''' 2,147,483,647.
    ''' </summary>
    Public ReadOnly IntRegex As New Regex("^\d{0,9}$")
    ''' <summary>
    ''' Empty input matches, as does "1234.56"; "12." and ".5" do not.
    ''' </summary>
    Public ReadOnly WeightRegex As New Regex("^$|(^\d{1,4}($|\.\d{1,2}$))")
    ''' <summary>
    ''' 24-hour HH:MM from 00:00 to 23:59. The hour needs two digits, so "9:30" fails. GetHour and
    ''' GetMinute rely on this shape.
    ''' </summary>
    Public ReadOnly TimeRegex As New Regex("^([0-1]\d|2[0-3]):[0-5]\d$")

#End Region

#Region "General Functions"
    ''' <summary>
    ''' Reads the 32-bit key first and falls back to Wow6432Node only when that key is absent, which
    ''' makes GetValue return Nothing. The stored Path must end with a backslash, since
    ''' "Database\Rec_ELog.S3DB" is appended directly.
    ''' </summary>
    Public Function GetPath() As String
        If IsMammalMode() Then
            '64 bit: HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Mammals - Path
            '32 bit: HKEY_LOCAL_MACHINE\SOFTWARE\Fisheries and Oceans Canada\BRAVETRA Mammals - Path
            Dim TmpPath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Fisheries and Oceans Canada\BRAVETRA Mammals", "Path", "")
            Dim Path As String = ""
            If TmpPath Is Nothing Then
                ' If this key is missing too, & treats Nothing as empty and a relative database
                ' path results.
                Path = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Mammals", "Path", "") & "Database\Rec_ELog.S3DB"
            Else
                Path = "" & TmpPath.ToString() & "Database\Rec_ELog.S3DB"
            End If
            Return Path
        Else
            '64 bit: HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Rec ELog
            '32 bit: Fisheries and Oceans Canada\BRAVETRA Rec ELog
            Dim TmpPath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Fisheries and Oceans Canada\BRAVETRA Rec ELog", "Path", "")
            Dim Path As String = ""
            If TmpPath Is Nothing Then
                Path = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Rec ELog", "Path", "") & "Database\Rec_ELog.S3DB"
            Else
                Path = "" & TmpPath.ToString() & "Database\Rec_ELog.S3DB"
            End If

            Return Path
        End If
    End Function

    ''' <summary>
    ''' CurrentVersion names the subkey whose Main\PathToExe holds the executable path. Returns ""
    ''' when neither key exists.
    ''' </summary>
    Public Function GetThunderBirdPath() As String

        Dim KeyLocation = "HKEY_LOCAL_MACHINE\SOFTWARE\Mozilla\Mozilla Thunderbird"

        'Get the code name
        Dim Path = Registry.GetValue(KeyLocation, "CurrentVersion", "")

        If Path Is Nothing Then
            KeyLocation = "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\SOFTWARE\Mozilla\Mozilla Thunderbird"
            Path = Registry.GetValue(KeyLocation, "CurrentVersion", "")
            If Path Is Nothing Then
                Return ""
            End If
        End If

        'Get the path using the code name
        Path = Registry.GetValue(KeyLocation + "\" + Path.ToString + "\Main", "PathToExe", "")

        Return Path.ToString()
    End Function

    ''' <summary>
    ''' Same lookup order as GetPath, but returns the install folder without the database file.
    ''' </summary>
    Public Function GetApplicationPath() As String
        If IsMammalMode() Then
            '64 bit: HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Mammals - Path
            '32 bit: HKEY_LOCAL_MACHINE\SOFTWARE\Fisheries and Oceans Canada\BRAVETRA Mammals - Path
            Dim TmpPath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Fisheries and Oceans Canada\BRAVETRA Mammals", "Path", "")
            Dim Path As String = ""
            If TmpPath Is Nothing Then
                Path = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Mammals", "Path", "")
            Else
                Path = TmpPath
            End If
            Return Path
        Else
            '64 bit: HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Rec ELog
            '32 bit: Fisheries and Oceans Canada\BRAVETRA Rec ELog
            Dim TmpPath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Fisheries and Oceans Canada\BRAVETRA Rec ELog", "Path", "")
            Dim Path As String = ""
            If TmpPath Is Nothing Then
                Path = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Rec ELog", "Path", "")
            Else
                Path = TmpPath
            End If

            Return Path
        End If
    End Function

    Public Function IsMammalMode() As Boolean
        Return KrestMode
    End Function

    ''' <summary>
    ''' Same lookup order as GetPath, for the Version value.
    ''' </summary>
    Public Function GetApplicationVersion() As String
        If IsMammalMode() Then
            '64 bit: HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Mammals - Path
            '32 bit: HKEY_LOCAL_MACHINE\SOFTWARE\Fisheries and Oceans Canada\BRAVETRA Mammals - Path
            Dim TmpPath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Fisheries and Oceans Canada\BRAVETRA Mammals", "Version", "")
            Dim Path As String = ""
            If TmpPath Is Nothing Then
                Path = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Mammals", "Version", "")
            Else
                Path = TmpPath
            End If
            Return Path
        Else
            '64 bit: HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Rec ELog
            '32 bit: Fisheries and Oceans Canada\BRAVETRA Rec ELog
            Dim TmpPath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Fisheries and Oceans Canada\BRAVETRA Rec ELog", "Version", "")
            Dim Path As String = ""
            If TmpPath Is Nothing Then
                Path = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Fisheries and Oceans Canada\BRAVETRA Rec ELog", "Version", "")
            Else
                Path = TmpPath
            End If

            Return Path
        End If
    End Function

    ''' <summary>
    ''' Strips every dot, not just the first: "12.50" gives "1250" and "1.2.3" gives "123".
    ''' </summary>
    Public Function RemoveDecimals(ByVal Value As String) As String
        Dim ReturnValue As String = ""
        For i As Integer = 0 To Value.Length - 1
            If Not Value(i) = "." Then
                ReturnValue += Value(i)
            End If
        Next
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Left-pads with zeros: PadZeros("7", 3) gives "007". A value of length Size or longer is
    ''' returned unchanged, never trimmed.
    ''' </summary>
    Public Function PadZeros(ByVal Value As String, ByVal Size As Integer) As String


        'Get the length that needs to be padded to make it the correct length
        Dim NeedPadding As Integer = Size - Value.Length
        Dim PadString As String = ""

        'If padding is needed then pad with zeros
        For i As Integer = 0 To NeedPadding - 1
            PadString += "0"
        Next

        'Padd and return the input    
        Return PadString + Value

    End Function

    ''' <summary>
    ''' Expects "HH:MM"; "07:45" gives 7. Input shorter than two characters throws.
    ''' </summary>
    Public Function GetHour(ByVal Time As String) As Integer
        Return CInt(Time.Remove(2))
    End Function

    ''' <summary>
    ''' Drops the first three characters: "07:45" gives 45.
    ''' </summary>
    Public Function GetMinute(ByVal Time As String) As Integer
        Return CInt(Time.Remove(0, 3))
    End Function

    ''' <summary>
    ''' Length is multiplied by 2.54, so it is taken in inches. Example: "40" gives 101.6 cm;
    ''' 0.0009166 × 101.6^3.24 is about 2914, and dividing by 100 and rounding gives 29. Math.Round
    ''' rounds halves to even, and non-numeric input makes CDec throw.
    ''' </summary>
    Public Function CalculateHalibut(ByVal Length As String)
        'formula W = 0.0009166(L^3.24) W = weight (Kg), L = length (cm)
        Dim Weight = Math.Round(0.0009166 * ((CDec(Length) * 2.54) ^ 3.24) / 100)

        Return Weight
    End Function

    'Calculates the weight of a Chinook fish given the Length and Girth
    'formula (LxG^2) Divided by 1000   (Dividing by 1000 converts the results of centimeters cubed to litres)
    Public Function CalculateChinook(ByVal Length As String, ByVal Girth As String) As Double

        ' Example: Length 100 and Girth 50 give 50² × 100 × 1.53 / 1000 = 382.5, which Math.Round
        ' sends to the even 382.
        Dim Weight = Math.Round((CDec(Girth) ^ 2 * CDec(Length) * 1.53) / 1000)
        Return Weight

    End Function

    ''' <summary>
    ''' Widens the drop-down to its longest item plus any scrollbar, capped at 400 and never
    ''' narrower than the box.
    ''' </summary>
    Public Sub ComboBox_DropDown(ByVal sender As Object, ByVal e As EventArgs)
        Dim senderComboBox = CType(sender, ComboBox)
        Dim width = senderComboBox.Width
        Dim g As Graphics = senderComboBox.CreateGraphics()
        Dim comboFont As Font = senderComboBox.Font

        ' Checks to see if all items can be displayed without a scrollbar.  If not, the scollbar width is determined for use in calculating the total drop down width.
        Dim vertScrollBarWidth = (If(senderComboBox.Items.Count > senderComboBox.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0))

        Dim itemWidth As Integer = 0
        For Each s In senderComboBox.Items
            itemWidth = CInt(g.MeasureString(s.ToString(), comboFont).Width + vertScrollBarWidth) 'Add the scroll bar width
            If width < itemWidth And itemWidth < 400 Then
                width = itemWidth
            ElseIf width < itemWidth Then
                width = 400
            End If
        Next

        g.Dispose()
        senderComboBox.DropDownWidth = width
    End Sub
    ''' <summary>
    ''' Index 0 is January, so look up with month - 1.
    ''' </summary>
    Public MonthAbbr() As String = {"Jan", "Feb", "March", "April", "May", "June", "July", "August", "Sept", "Oct", "Nov", "Dec"}

#End Region

End Module
