' Stand-in for the MediaInfo library's .NET wrapper, which Encode360 used beside MediaInfo.dll.
' This is a small wrapper of its own over Debian's libmediainfo (package libmediainfo0v5), called
' through the library's C interface, whose MediaInfoA_* functions take and give UTF-8 text. Only the
' members Encode360 calls are here.
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>The library's stream kinds, with its numbering.</summary>
Public Enum StreamKind
    General = 0
    Visual = 1
    Audio = 2
    Text = 3
    Other = 4
    Image = 5
    Menu = 6
End Enum

''' <summary>The library's kinds of information, with its numbering.</summary>
Public Enum InfoKind
    Name = 0
    Text = 1
    Measure = 2
    Options = 3
    NameText = 4
    MeasureText = 5
    Info = 6
    HowTo = 7
End Enum

Public Class MediaInfo

    Private Const Library As String = "libmediainfo.so.0"
    Private _handle As IntPtr

    <DllImport(Library)> Private Shared Function MediaInfoA_New() As IntPtr
    End Function
    <DllImport(Library)> Private Shared Function MediaInfoA_Open(ByVal handle As IntPtr, ByVal file As Byte()) As UIntPtr
    End Function
    <DllImport(Library)> Private Shared Function MediaInfoA_Get(ByVal handle As IntPtr, ByVal streamKind As Integer, ByVal streamNumber As UIntPtr,
                                                                ByVal parameter As Byte(), ByVal kindOfInfo As Integer, ByVal kindOfSearch As Integer) As IntPtr
    End Function
    <DllImport(Library)> Private Shared Function MediaInfoA_Option(ByVal handle As IntPtr, ByVal [option] As Byte(), ByVal value As Byte()) As IntPtr
    End Function
    <DllImport(Library)> Private Shared Sub MediaInfoA_Close(ByVal handle As IntPtr)
    End Sub
    <DllImport(Library)> Private Shared Sub MediaInfoA_Delete(ByVal handle As IntPtr)
    End Sub

    Public Sub New()
        _handle = MediaInfoA_New()
        ' Answer the parameter names of the library's older versions, such as "Codec", as the program asks for them.
        MediaInfoA_Option(_handle, Utf8("Legacy"), Utf8("1"))
    End Sub

    Protected Overrides Sub Finalize()
        MediaInfoA_Delete(_handle)
        MyBase.Finalize()
    End Sub

    ''' <summary>Opens a file for analysis; returns 1 when the library could read it, 0 otherwise.</summary>
    Public Function Open(ByVal fileName As String) As Integer
        Return CInt(MediaInfoA_Open(_handle, Utf8(fileName)).ToUInt32())
    End Function

    Public Sub Close()
        MediaInfoA_Close(_handle)
    End Sub

    ''' <summary>One value of one stream, as text; empty when the library has none.</summary>
    Public Function Get_(ByVal kind As StreamKind, ByVal streamNumber As Integer, ByVal parameter As String,
                         ByVal kindOfInfo As InfoKind, ByVal kindOfSearch As InfoKind) As String
        Dim result As IntPtr = MediaInfoA_Get(_handle, kind, New UIntPtr(CUInt(streamNumber)), Utf8(parameter), kindOfInfo, kindOfSearch)
        If result = IntPtr.Zero Then Return ""
        Dim length As Integer = 0
        While Marshal.ReadByte(result, length) <> 0
            length += 1
        End While
        Dim bytes(length - 1) As Byte
        Marshal.Copy(result, bytes, 0, length)
        Return Encoding.UTF8.GetString(bytes)
    End Function

    Private Shared Function Utf8(ByVal text As String) As Byte()
        Return Encoding.UTF8.GetBytes(text & ChrW(0))
    End Function

End Class
