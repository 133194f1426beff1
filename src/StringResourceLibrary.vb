' Wraps a native module loaded with LoadLibrary and reads its string-table entries through the
' Win32 LoadString call. The handle is held from construction until Dispose or finalization frees
' it. A zero handle marks both a failed load and a released library, and Valid checks exactly
' that.
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Windows

Friend Class StringResourceLibrary
    Implements IDisposable

    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function LoadLibrary( _
    <[In], MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As IntPtr
    End Function
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function LoadString(hInstance As IntPtr, _
     uID As Integer, _
     <MarshalAs(UnmanagedType.LPTStr)> lpBuffer As StringBuilder, _
     nBufferMax As Integer) As Integer
    End Function
    <DllImport("kernel32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Friend Shared Function FreeLibrary(hModule As IntPtr) As Boolean
    End Function


    Private m_hModule As IntPtr = IntPtr.Zero

    Public Sub New(library_path As String)
        ' LoadLibrary returns zero when the file cannot be loaded, which leaves the instance
        ' invalid rather than throwing.
        m_hModule = LoadLibrary(library_path)
    End Sub
    Public Function Valid() As Boolean
        Return m_hModule <> IntPtr.Zero
    End Function

    Protected disposed As Boolean = False

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                ' Realease all managed resource.
            End If

            ' Release all unmanaged resource..
            If (m_hModule <> IntPtr.Zero) Then
                FreeLibrary(m_hModule)
                ' Zeroing the handle makes later Dispose calls, Valid and LoadString treat the
                ' library as released.
                m_hModule = IntPtr.Zero
            End If

        End If

        Me.disposed = True
    End Sub

    Protected Overrides Sub Finalize()
        Dispose(False)
        MyBase.Finalize()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Public Function LoadString(uID As Integer, Optional length As Integer = 256, Optional max_length As Integer = 2560) As String
        If Valid() = False Then
            Return ""
        End If

        Dim buff As StringBuilder = New StringBuilder(max_length)
        ' Win32 LoadString copies at most nBufferMax characters including the terminator and
        ' returns the count copied, or 0 when the ID is not found.
        Dim sz As Integer = LoadString(m_hModule, uID, buff, buff.Capacity)
        If sz = 0 Then
            Return ""
        ElseIf sz + 1 >= length AndAlso length < max_length Then
            length *= 2
            If length > max_length Then
                length = max_length
            End If
            Return LoadString(uID, length, max_length)
        Else
            Return buff.ToString()
        End If
    End Function
End Class
