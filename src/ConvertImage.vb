''' <summary>
''' Converts a .NET Image to an OLE IPictureDisp by subclassing AxHost to reach its protected shared
''' GetIPictureFromPicture helper.
''' </summary>
Public Class ConvertImage
    Inherits System.Windows.Forms.AxHost

    Public Sub New()
        MyBase.New("59EE46BA-677D-4d20-BF10-8D8067CB8B32")
    End Sub

    Public Shared Function Convert(ByVal Image As Image) As stdole.IPictureDisp
        Return GetIPictureFromPicture(Image)

    End Function

End Class
