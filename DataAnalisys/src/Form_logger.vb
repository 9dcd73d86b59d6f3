Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Win32.SafeHandles
Imports Microsoft.Web.WebView2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_logger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container that the Windows Forms designer gives to components that are not controls, such as
    ''' timers, so they can be disposed together with the form. It stays Nothing until designer code
    ''' creates it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CAN_ID_3 As DataGridViewTextBoxColumn
    Friend WithEvents Message_length_3 As DataGridViewTextBoxColumn
    Friend WithEvents Data_length_3 As DataGridViewTextBoxColumn
    Friend WithEvents Data_offset_3 As DataGridViewTextBoxColumn
    Friend WithEvents Data_type_3 As DataGridViewComboBoxColumn
    Friend WithEvents Data_format_3 As DataGridViewComboBoxColumn
    Friend WithEvents CheckBox12 As CheckBox
    Friend WithEvents CheckBox13 As CheckBox
    Friend WithEvents NumericUpDown8 As NumericUpDown
    Friend WithEvents Label41 As Label
    Friend WithEvents TabPage11 As TabPage
    Friend WithEvents NumericUpDown9 As NumericUpDown
    Friend WithEvents Label42 As Label

    ''' <summary>
    ''' A plain &amp;H80000000 literal would be the Integer -2147483648. The UI suffix keeps it an
    ''' unsigned 2147483648 that fits dwDesiredAccess as UInt32. Combining it with GENERIC_WRITE
    ''' using Or gives &amp;HC0000000 for read-write access.
    ''' </summary>
    Private Const GENERIC_READ As UInt32 = &H80000000UI
    Private Const GENERIC_WRITE As UInt32 = &H40000000UI
    ''' <summary>
    ''' A drive or volume is already held open by the system and by other handles. A raw handle to
    ''' it normally has to share both reading and writing, or CreateFile fails with a sharing
    ''' violation. The two flags are combined with Or to give 3.
    ''' </summary>
    Private Const FILE_SHARE_READ As UInt32 = &H1
    Private Const FILE_SHARE_WRITE As UInt32 = &H2
    ''' <summary>
    ''' OPEN_EXISTING is the creation disposition Windows expects when the path names a device or
    ''' volume rather than an ordinary file.
    ''' </summary>
    Private Const OPEN_EXISTING As UInt32 = 3
    ''' <summary>
    ''' FILE_BEGIN makes SetFilePointerEx treat the distance as an absolute byte offset counted from
    ''' the start of the device.
    ''' </summary>
    Private Const FILE_BEGIN As UInt32 = 0
    ''' <summary>
    ''' CreateFile returns an IntPtr. Comparing its ToInt64() value with this constant works on both
    ''' 32-bit and 64-bit processes, because the failure handle converts to -1 in both.
    ''' </summary>
    Private Const INVALID_HANDLE_VALUE As Long = -1

    ''' <summary>
    ''' Under .NET on Windows, CharSet.Auto resolves to Unicode, so this binds to CreateFileW and
    ''' device-namespace paths pass as UTF-16. On failure it returns INVALID_HANDLE_VALUE, and
    ''' because SetLastError is True, Marshal.GetLastWin32Error gives the reason. The unused
    ''' security-attributes and template arguments take IntPtr.Zero.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Shared Function CreateFile(
        lpFileName As String,
        dwDesiredAccess As UInt32,
        dwShareMode As UInt32,
        lpSecurityAttributes As IntPtr,
        dwCreationDisposition As UInt32,
        dwFlagsAndAttributes As UInt32,
        hTemplateFile As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Call once for each handle that CreateFile returned successfully. The result is False when
    ''' the handle is already closed or invalid, and any open handle stays held until the process
    ''' ends.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function CloseHandle(hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The distance is a 64-bit Long, so offsets past 4 GB can be reached. With 512-byte sectors,
    ''' sector 8,388,608 starts at byte 4,294,967,296, which a 32-bit offset cannot hold. On a raw
    ''' device the offset must fall on a sector boundary, or the next read or write fails. The
    ''' resulting position comes back through lpNewFilePointer.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function SetFilePointerEx(
        hFile As IntPtr,
        liDistanceToMove As Long,
        ByRef lpNewFilePointer As Long,
        dwMoveMethod As UInt32) As Boolean
    End Function

    ''' <summary>
    ''' On a raw volume handle, ReadFile needs the length and the current position to be whole
    ''' multiples of the sector size, so buffers must be sized in whole sectors. The Out attribute
    ''' makes the marshaller return the bytes into the caller's array. lpNumberOfBytesRead may be
    ''' smaller than requested near the end of the device, so callers should check it rather than
    ''' assume a full buffer. IntPtr.Zero for lpOverlapped makes the call synchronous.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function ReadFile(
        hFile As IntPtr,
        <Out()> lpBuffer As Byte(),
        nNumberOfBytesToRead As UInt32,
        ByRef lpNumberOfBytesRead As UInt32,
        lpOverlapped As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Writing to a raw device has the same sector-size rule for length and position as ReadFile. A
    ''' True result with lpNumberOfBytesWritten below nNumberOfBytesToWrite means only part of the
    ''' buffer reached the device. A False result leaves its cause in Marshal.GetLastWin32Error.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function WriteFile(
        hFile As IntPtr,
        lpBuffer As Byte(),
        nNumberOfBytesToWrite As UInt32,
        ByRef lpNumberOfBytesWritten As UInt32,
        lpOverlapped As IntPtr) As Boolean
    End Function

End Class
