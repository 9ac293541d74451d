Imports System.Drawing

Namespace resmanager
''' <summary>
''' contains methods to handle images load
''' </summary>
Public Module images

    Public Function ImageFromByte(bytes As Object) As Bitmap
        ' Anything but a Byte array throws InvalidCastException.
        Dim bytes_array As Byte() = DirectCast(bytes, Byte())
        ' The stream stays open because GDI+ reads it for the Bitmap's whole lifetime.
        Dim stream As New IO.MemoryStream(bytes_array)
        Return New Bitmap(stream)
    End Function
End Module
End Namespace
