''' <summary>
''' Stand-in for the clipboard's image round trip in mdlMyChart.GetMeasGraphImage. Mono's X11
''' clipboard carries no images, so Clipboard.GetImage would give Nothing and the printed report
''' would lose its graph. Compiled into UnitVM, this class is what the name Clipboard binds to
''' there: the object still goes on to the real clipboard, and the image comes back from here.
''' </summary>
Friend NotInheritable Class Clipboard

    Private Shared mData As Object

    Public Shared Sub SetDataObject(ByVal data As Object)
        mData = data
        System.Windows.Forms.Clipboard.SetDataObject(data)
    End Sub

    Public Shared Function GetImage() As Image
        Return TryCast(mData, Image)
    End Function

End Class
