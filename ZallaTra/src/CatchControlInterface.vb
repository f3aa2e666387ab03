''' <summary>
''' Contract for a catch-entry control: it builds TabletFish and TabletRelease lists for a Client,
''' loads single records with a selected flag and reports success, clears and validates the form,
''' recolors it, and exposes species, weigh type, focused control and an integer from
''' GetRecordWithData.
''' </summary>
Public Interface CatchControlInterface


    Function GetTabletFish(Client As Client) As List(Of TabletFish)
    Function GetTabletReleases(Client As Client) As List(Of TabletRelease)
    Sub SetupOneLocation()
    Sub ClearForm()
    Function LoadTabletFish(TabletFish As TabletFish, Selected As Boolean) As Boolean
    Function LoadTabletRelease(TabletRelease As TabletRelease, Selected As Boolean) As Boolean

    Function GetFocusedControl() As Control
    ReadOnly Property WeighType As String

    Property Species As Species
    Function IsValid() As Boolean
    Function GetRecordWithData() As Integer
    Sub ChangeColor(Color As Color)

End Interface
