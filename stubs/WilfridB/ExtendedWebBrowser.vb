' Stand-in for the outside WilfridB library's ExtendedWebBrowser, which can't be had here: a
' WebBrowser that raises NavigatingExtended before each navigation, with the address as a String.

''' <summary>
''' The arguments of NavigatingExtended: where the navigation goes, and whether to cancel it.
''' </summary>
Public Class WebBrowserNavigatingExtendedEventArgs
    Inherits ComponentModel.CancelEventArgs

    Public ReadOnly Property Url As String

    Public Sub New(ByVal Url As String)
        Me.Url = Url
    End Sub
End Class

Public Class ExtendedWebBrowser
    Inherits WebBrowser

    Public Event NavigatingExtended As EventHandler(Of WebBrowserNavigatingExtendedEventArgs)

    ''' <summary>
    ''' Internet Explorer's status text is "" until a status arrives; Mono's is Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property StatusText As String
        Get
            Return If(MyBase.StatusText, "")
        End Get
    End Property

    ''' <summary>
    ''' Mono's WebBrowser ignores Navigating's Cancel, so a cancelled navigation is stopped here.
    ''' </summary>
    Protected Overrides Sub OnNavigating(ByVal e As WebBrowserNavigatingEventArgs)
        MyBase.OnNavigating(e)
        Dim Extended As New WebBrowserNavigatingExtendedEventArgs(e.Url.AbsoluteUri)
        RaiseEvent NavigatingExtended(Me, Extended)
        If Extended.Cancel Then
            e.Cancel = True
            [Stop]()
        End If
    End Sub

End Class
