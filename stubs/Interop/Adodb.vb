' Stand-in for the ADO type library's Stream and Field (ADODB), with only the members that CDO's
' callers use: a stream of bytes held in memory, loaded from a file and read through IStream.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.ADODB

    Public Enum ConnectModeEnum
        adModeUnknown = 0
    End Enum

    Public Enum StreamOpenOptionsEnum
        adOpenStreamUnspecified = -1
    End Enum

    Public Class Field
        Public Property Value As Object
    End Class

    Public Class Stream
        Implements ComTypes.IStream

        Friend Data As New MemoryStream

        Public ReadOnly Property Size As Integer
            Get
                Return CInt(Data.Length)
            End Get
        End Property

        ''' <summary>
        ''' Every argument is ignored here and the stream always starts empty, unlike ADO, which
        ''' opens the source given, such as a URL, when one is passed.
        ''' </summary>
        Public Sub Open(Optional source As Object = Nothing, Optional mode As ConnectModeEnum = ConnectModeEnum.adModeUnknown, Optional options As StreamOpenOptionsEnum = StreamOpenOptionsEnum.adOpenStreamUnspecified, Optional userName As String = "", Optional password As String = "")
            Data = New MemoryStream
        End Sub

        ''' <summary>
        ''' No check that the stream is open is made here, unlike ADO, which refuses to load into a
        ''' closed stream.
        ''' </summary>
        Public Sub LoadFromFile(fileName As String)
            Data = New MemoryStream(File.ReadAllBytes(fileName))
        End Sub

        Public Sub Flush()
            Data.Flush()
        End Sub

        Public Sub Read(pv() As Byte, cb As Integer, pcbRead As IntPtr) Implements ComTypes.IStream.Read
            Dim count As Integer = Data.Read(pv, 0, cb)
            If pcbRead <> IntPtr.Zero Then Marshal.WriteInt32(pcbRead, count)
        End Sub

        Public Sub Write(pv() As Byte, cb As Integer, pcbWritten As IntPtr) Implements ComTypes.IStream.Write
            Throw New NotSupportedException
        End Sub

        Public Sub Seek(dlibMove As Long, dwOrigin As Integer, plibNewPosition As IntPtr) Implements ComTypes.IStream.Seek
            Throw New NotSupportedException
        End Sub

        Public Sub SetSize(libNewSize As Long) Implements ComTypes.IStream.SetSize
            Throw New NotSupportedException
        End Sub

        Public Sub CopyTo(pstm As ComTypes.IStream, cb As Long, pcbRead As IntPtr, pcbWritten As IntPtr) Implements ComTypes.IStream.CopyTo
            Throw New NotSupportedException
        End Sub

        Public Sub Commit(grfCommitFlags As Integer) Implements ComTypes.IStream.Commit
            Throw New NotSupportedException
        End Sub

        Public Sub Revert() Implements ComTypes.IStream.Revert
            Throw New NotSupportedException
        End Sub

        Public Sub LockRegion(libOffset As Long, cb As Long, dwLockType As Integer) Implements ComTypes.IStream.LockRegion
            Throw New NotSupportedException
        End Sub

        Public Sub UnlockRegion(libOffset As Long, cb As Long, dwLockType As Integer) Implements ComTypes.IStream.UnlockRegion
            Throw New NotSupportedException
        End Sub

        Public Sub Stat(ByRef pstatstg As ComTypes.STATSTG, grfStatFlag As Integer) Implements ComTypes.IStream.Stat
            Throw New NotSupportedException
        End Sub

        Public Sub Clone(ByRef ppstm As ComTypes.IStream) Implements ComTypes.IStream.Clone
            Throw New NotSupportedException
        End Sub

    End Class

End Namespace
