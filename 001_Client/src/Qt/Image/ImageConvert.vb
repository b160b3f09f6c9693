' Converts images to and from byte arrays and Base64 text. BytesToImage reads only BinaryFormatter
' streams such as ImageToBytes writes, with ImageBinder limiting resolved types to Image and its
' subclasses. ImageToImageBytes instead returns encoded file bytes in the image's original format,
' and the Base64 helpers wrap Convert so either byte form can travel as text.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary


Namespace Qt.Image
    Public Class ImageConvert

        '''<summary>
        '''从字节数组获取图片（BMP,JPG,GIF,PNG,ICON）
        '''</summary>
        '''<param name="buffer">字节数组</param>
        '''<returns> Image </returns>
        Public Shared Function BytesToImage(ByVal buffer As Byte()) As System.Drawing.Image

            Dim ms As MemoryStream = Nothing
            Dim binaryFormatter As BinaryFormatter

            ' A Nothing buffer throws NullReferenceException here, before any deserializing
            ' starts.
            ms = New MemoryStream(buffer, 0, buffer.Length)
            binaryFormatter = New BinaryFormatter()
            ' Each type named in the stream passes through ImageBinder, so a type that is not an
            ' Image throws SerializationException before it is created.
            binaryFormatter.Binder = New ImageBinder()
            Dim obj As Object = binaryFormatter.Deserialize(ms)
            ms.Close()

            Dim img As System.Drawing.Image = obj
            Return img
        End Function

        '''<summary>
        '''将图片转为字节数组
        '''</summary> 
        '''<param name="image">Image</param>
        '''<returns> 字节数组 </returns>
        Public Shared Function ImageToBytes(ByVal image As System.Drawing.Image) As Byte()

            Dim ms As MemoryStream = Nothing
            ms = New MemoryStream()
            Dim binaryFormatter As New BinaryFormatter()
            binaryFormatter.Serialize(ms, image)
            ms.Close()

            ' MemoryStream.ToArray still works after Close, so the bytes are taken from the
            ' already closed stream.
            Dim byteArray As Byte() = ms.ToArray()
            Return byteArray
        End Function


        '''<summary>
        '''将bytes数组，转换为64位String
        '''</summary> 
        '''<param name="buffer">字节数组</param>
        '''<returns></returns>
        Public Shared Function BytesTo64String(ByVal buffer As Byte()) As String
            Return Convert.ToBase64String(buffer)
        End Function

        '''<summary>
        '''将64位String，转换为bytes数组
        '''</summary> 
        '''<param name="buffer"></param>
        '''<returns>字节数组</returns>
        Public Shared Function String64ToBytes(ByVal buffer As String) As Byte()
            Return Convert.FromBase64String(buffer)
        End Function


        Public Shared Function ImageToImageBytes(ByVal image As System.Drawing.Image) As Byte()
            ' RawFormat is the format the image was decoded from; an image built in memory matches
            ' no branch, so nothing is saved and an empty array comes back.
            Dim format As ImageFormat = image.RawFormat
            Dim ms As MemoryStream = Nothing
            Dim data As Byte() = Nothing
            Try
                ms = New MemoryStream()
                If format.Equals(ImageFormat.Jpeg) Then
                    image.Save(ms, ImageFormat.Jpeg)
                ElseIf format.Equals(ImageFormat.Png) Then
                    image.Save(ms, ImageFormat.Png)
                ElseIf format.Equals(ImageFormat.Bmp) Then
                    image.Save(ms, ImageFormat.Bmp)
                ElseIf format.Equals(ImageFormat.Gif) Then
                    image.Save(ms, ImageFormat.Gif)
                ElseIf format.Equals(ImageFormat.Icon) Then
                    image.Save(ms, ImageFormat.Icon)
                End If
                ' VB array bounds are inclusive, so Length - 1 gives exactly Length bytes, and a
                ' zero-length stream gives an empty array.
                ReDim data(ms.Length - 1)
                ' Save leaves the position at the end, so without rewinding, Read would copy
                ' nothing.
                ms.Seek(0, SeekOrigin.Begin)
                ms.Read(data, 0, data.Length)
            Finally
                If ms IsNot Nothing Then
                    ms.Dispose()
                End If
            End Try
            Return data
        End Function

        Private NotInheritable Class ImageBinder
            Inherits SerializationBinder

            Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
                ' Builds an assembly-qualified name in the form "typeName, assemblyName"; a name
                ' that cannot be resolved yields Nothing and is rejected the same way as a type
                ' that is not an Image.
                Dim t As Type = Type.GetType(String.Format("{0}, {1}", typeName, assemblyName))
                If t Is Nothing OrElse Not GetType(System.Drawing.Image).IsAssignableFrom(t) Then
                    Throw New SerializationException("Unexpected type in image data: " & typeName)
                End If
                Return t
            End Function
        End Class

    End Class
End Namespace
