' Converts between .NET images or icons and COM IPictureDisp objects using AxHost's protected
' shared conversion helpers, which only a subclass can reach. Icons are first turned into a bitmap
' and then take the image path.
Imports System.Drawing
Imports System.Windows.Forms
Imports stdole

Friend Class clsPictureConverter
    Inherits System.Windows.Forms.AxHost

    ''' <summary>
    ''' The constructor is private, so no instance is created; the empty string fills AxHost's
    ''' required CLSID argument.
    ''' </summary>
    Private Sub New()
        MyBase.New(String.Empty)
    End Sub

    Public Shared Function ImageToPictureDisp(ByVal image As Image) As IPictureDisp

        Dim ReturnValue As IPictureDisp = Nothing
        ReturnValue = AxHost.GetIPictureDispFromPicture(image)

        Return ReturnValue

    End Function
    Public Shared Function IconToPictureDisp(ByVal icon As Icon) As IPictureDisp

        Dim ReturnValue As IPictureDisp = Nothing

        ReturnValue = ImageToPictureDisp(icon.ToBitmap)

        Return ReturnValue

    End Function
    Public Shared Function PictureDispToImage(ByVal picture As IPictureDisp) As Image

        Dim ReturnValue As Image = Nothing
        ReturnValue = AxHost.GetPictureFromIPicture(picture)

        Return ReturnValue

    End Function
End Class
