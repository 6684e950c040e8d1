Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Reads and writes the settings INI file, and holds the kernel32 calls that the result save
''' uses to write the PDF file.
''' </summary>
Public Class IniFile

    ''' <summary>
    ''' Path of the INI file that both ReadValue and WriteValue hand to kernel32, so it has to be
    ''' set before either of them is called.
    ''' </summary>
    Public Property FilePath As String

    Public Function ReadValue(section As String, key As String, defaultValue As String) As String
        ' The buffer holds at most 1023 characters plus the terminating null, so a longer stored
        ' value comes back cut short.
        Dim buffer As New StringBuilder(1024)
        ' The count of copied characters is not used; when the section or key is missing, the API
        ' copies defaultValue into the buffer, so that is what is returned.
        GetPrivateProfileString(section, key, defaultValue, buffer, CUInt(buffer.Capacity), Me.FilePath)
        Return buffer.ToString()
    End Function

    Public Sub WriteValue(section As String, key As String, value As String)
        ' WritePrivateProfileString creates the file, section and key as needed; its Boolean
        ' result is not passed on to the caller.
        WritePrivateProfileString(section, key, value, Me.FilePath)
    End Sub

    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileStringW", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function GetPrivateProfileString(section As String, key As String, defaultValue As String, returnedString As StringBuilder, size As UInteger, fileName As String) As UInteger
    End Function
    <DllImport("kernel32.dll", EntryPoint:="WritePrivateProfileStringW", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function WritePrivateProfileString(section As String, key As String, value As String, fileName As String) As Boolean
    End Function

    ''' <summary>
    ''' A handle from CreateFileW has to be released with CloseHandle once WriteFile is done with
    ''' it.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="CreateFileW", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function CreateFileW(fileName As String, access As UInteger, share As UInteger, security As IntPtr, creation As UInteger, flags As UInteger, template As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' written receives how many of the count bytes actually reached the file.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="WriteFile", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function WriteFile(handle As IntPtr, buffer As Byte(), count As UInteger, ByRef written As UInteger, overlapped As IntPtr) As Boolean
    End Function
    <DllImport("kernel32.dll", EntryPoint:="CloseHandle", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function CloseHandle(handle As IntPtr) As Boolean
    End Function

End Class
