''' <summary>
''' Converts images to and from byte arrays, writing JPEG and reading back any format
''' Image.FromStream accepts.
''' </summary>
Public Module ImageManipulation
  Function Byte2Image(ByVal ByteArr() As Byte) As Image
    'Convert a byte array to image
    Try
      ' Arrays of fewer than two bytes give Nothing, which maps Image2Byte's one-byte result for
      ' Nothing back to Nothing.
      If ByteArr.GetUpperBound(0) > 0 Then
                Return Image.FromStream(New System.IO.MemoryStream(ByteArr))
      Else
                Return Nothing
      End If
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  Function Image2Byte(ByRef NewImage As System.Drawing.Image) As Byte()
    'Convert a image to byte array
    Try
      ' A Nothing image yields a one-element array rather than Nothing.
      ReDim Image2Byte(0)
      If NewImage IsNot Nothing Then
        Dim ms As New IO.MemoryStream
        NewImage.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
        ' ReDim takes the upper bound, so a 500-byte stream gives indices 0 to 499.
        ReDim Image2Byte(ms.Length - 1)
        ' Save leaves the position at the end, so rewind before reading.
        ms.Position = 0
        ms.Read(Image2Byte, 0, ms.Length)
      End If
    Catch ex As Exception
      Throw ex
    End Try
    Return Image2Byte
  End Function
End Module
