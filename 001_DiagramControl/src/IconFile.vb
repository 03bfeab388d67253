Imports System.IO

Namespace Global.System.Drawing

    ''' <summary>
    ''' An .ico file read from disk: Entries holds every image of the file, in file order, each as an
    ''' Icon of its own.
    ''' </summary>
    Public Class IconFile

        Public ReadOnly Property Entries As IconImage()

        ''' <summary>
        ''' Reads the ICONDIR header (reserved, type 1, count) and its 16-byte entries; each image's
        ''' bytes are copied behind a one-entry header into a stream that Icon reads.
        ''' </summary>
        Public Sub New(ByVal path As String)
            Dim data As Byte() = File.ReadAllBytes(path)
            Dim count As Integer = BitConverter.ToUInt16(data, 4)
            _Entries = New IconImage(count - 1) {}
            For i As Integer = 0 To count - 1
                Dim entry As Integer = 6 + 16 * i
                Dim size As Integer = BitConverter.ToInt32(data, entry + 8)
                Dim offset As Integer = BitConverter.ToInt32(data, entry + 12)
                Dim one(22 + size - 1) As Byte
                Array.Copy(data, 0, one, 0, 4)
                one(4) = 1
                Array.Copy(data, entry, one, 6, 12)
                BitConverter.GetBytes(22).CopyTo(one, 18)
                Array.Copy(data, offset, one, 22, size)
                _Entries(i) = New IconImage(New Icon(New MemoryStream(one)))
            Next
        End Sub
    End Class

    ''' <summary>One image of an .ico file.</summary>
    Public Class IconImage
        Public ReadOnly Property Icon As Icon

        Public Sub New(ByVal icon As Icon)
            _Icon = icon
        End Sub
    End Class

End Namespace
