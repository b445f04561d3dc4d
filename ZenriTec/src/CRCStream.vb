''' <summary>
''' A read-through stream: ReadCrc is the CRC-32 (the one zip and gzip use) of every byte read
''' through it so far.
''' </summary>
Public Class CRCStream
    Inherits IO.Stream

    Private Shared ReadOnly Table() As UInteger = Enumerable.Range(0, 256).Select(
        Function(n)
            Dim c As UInteger = CUInt(n)
            For bit As Integer = 1 To 8
                c = If((c And 1UI) = 1UI, &HEDB88320UI Xor (c >> 1), c >> 1)
            Next
            Return c
        End Function).ToArray()

    Private ReadOnly inner As IO.Stream
    Private crc As UInteger = &HFFFFFFFFUI

    Public Sub New(ByVal stream As IO.Stream)
        inner = stream
    End Sub

    Public ReadOnly Property ReadCrc As UInteger
        Get
            Return crc Xor &HFFFFFFFFUI
        End Get
    End Property

    Public Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Dim n As Integer = inner.Read(buffer, offset, count)
        For i As Integer = offset To offset + n - 1
            crc = Table(CInt((crc Xor buffer(i)) And &HFFUI)) Xor (crc >> 8)
        Next
        Return n
    End Function

    Public Overrides ReadOnly Property CanRead As Boolean
        Get
            Return inner.CanRead
        End Get
    End Property

    Public Overrides ReadOnly Property CanSeek As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property CanWrite As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Return inner.Length
        End Get
    End Property

    Public Overrides Property Position As Long
        Get
            Return inner.Position
        End Get
        Set(ByVal value As Long)
            Throw New NotSupportedException()
        End Set
    End Property

    Public Overrides Sub Flush()
    End Sub

    Public Overrides Function Seek(ByVal offset As Long, ByVal origin As IO.SeekOrigin) As Long
        Throw New NotSupportedException()
    End Function

    Public Overrides Sub SetLength(ByVal value As Long)
        Throw New NotSupportedException()
    End Sub

    Public Overrides Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
        Throw New NotSupportedException()
    End Sub
End Class
