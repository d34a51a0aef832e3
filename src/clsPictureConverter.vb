Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Converts between .NET images or icons and the COM IPictureDisp type by borrowing protected
''' shared helpers of AxHost, which only a derived class can call.
''' </summary>
Class clsPictureConverter
    Inherits AxHost

    ''' <summary>
    ''' Private, so no instance is ever created from outside; only the shared functions are used.
    ''' </summary>
    Private Sub New()
        MyBase.New(String.Empty)
    End Sub

    Public Overloads Shared Function ImageToPictureDisp(image As Image) As stdole.IPictureDisp
        Return GetIPictureDispFromPicture(image)
    End Function

    Public Overloads Shared Function IconToPictureDisp(icon As Icon) As stdole.IPictureDisp
        ' An icon is first turned into a bitmap.
        Return ImageToPictureDisp(icon.ToBitmap())
    End Function

    Public Overloads Shared Function PictureDispToImage(picture As stdole.IPictureDisp) As Image
        Return GetPictureFromIPicture(picture)
    End Function

End Class
