' Declares Cdecl P/Invoke entry points into a pdfium.dll loaded from an x64 subfolder, for
' building PDFs. Typical use: initialize the library, create a document, add a page, create and
' fill text objects, insert them, generate page content, save through a FileWriteInfo callback,
' then close the page and the document and destroy the library. Handles travel as IntPtr and are
' owned by the caller until the matching close call.
Imports System.Runtime.InteropServices

Public Class PdfiumNative


    ''' <summary>
    ''' Must run before any other pdfium call here, and be paired with FPDF_DestroyLibrary after
    ''' every document is closed.
    ''' </summary>
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDF_InitLibrary", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function FPDF_InitLibrary() As Integer
    End Function
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDF_DestroyLibrary", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Sub FPDF_DestroyLibrary() 'void
    End Sub


    <DllImport("x64\pdfium.dll", EntryPoint:="FPDF_CreateNewDocument", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function FPDF_CreateNewDocument() As IntPtr 'FPDF_DOCUMENT
    End Function
    ''' <summary>
    ''' Width and height are in PDF points (1/72 inch), so 612 by 792 gives a US Letter page.
    ''' </summary>
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDFPage_New", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function FPDFPage_New(document As IntPtr, pageIndex As Integer, width As Double, height As Double) As IntPtr '(FPDF_PAGE)
    End Function
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDF_ClosePage", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function FPDF_ClosePage(page As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Field order is the native layout, and pdfium passes a pointer to this structure as pThis to
    ''' the callback.
    ''' </summary>
    Public Structure FileWriteInfo

                Public Version As Integer
                ''' <summary>
                ''' Holds a pointer from Marshal.GetFunctionPointerForDelegate; the delegate must
                ''' stay referenced until saving returns, or the garbage collector may free it.
                ''' </summary>
                Public WriteBlock As IntPtr
                Public Context As IntPtr
        End Structure

    Friend Enum PageFlags As Integer
        FirstFlag = &H1
        SecondFlag = &H2
    End Enum

    ''' <summary>
    ''' pData points to size bytes of output; return nonzero on success.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)>
Public Delegate Function WriteBlockCallback(ByVal pThis As IntPtr, ByVal pData As IntPtr, ByVal size As UInteger) As Integer

    ''' <summary>
    ''' ByRef passes the structure's address; the Boolean result uses the default 4-byte BOOL
    ''' marshaling.
    ''' </summary>
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDF_SaveAsCopy", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function FPDF_SaveAsCopy(document As IntPtr, <MarshalAs(UnmanagedType.Struct)> ByRef fileWrite As FileWriteInfo, <MarshalAs(UnmanagedType.I4)> flags As SaveFlags) As Boolean
    End Function
    Friend Enum SaveFlags As Integer
        Incremental = &H1
        NoIncremental = &H2
        RemoveSecurity = &H3
    End Enum

    <DllImport("x64\pdfium.dll", EntryPoint:="FPDF_CloseDocument", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Sub FPDF_CloseDocument(document As IntPtr) 'void
    End Sub
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDFPageObj_CreateTextObj", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function FPDFPageObj_CreateTextObj(document As IntPtr, font As IntPtr, fontSize As Single) As IntPtr '(FPDF_PAGEOBJECT)
    End Function
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDFPage_InsertObject", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Sub FPDFPage_InsertObject(page As IntPtr, pageObject As IntPtr) 'void
    End Sub
    ''' <summary>
    ''' The font name has no CharSet, so it is marshaled as ANSI.
    ''' </summary>
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDFPageObj_NewTextObj", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function FPDFPageObj_NewTextObj(document As IntPtr, font As String, fontSize As Single) As IntPtr '(FPDF_PAGEOBJECT)
    End Function
    ''' <summary>
    ''' LPWStr sends the string as null-terminated UTF-16.
    ''' </summary>
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDFText_SetText", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Sub FPDFText_SetText(textObject As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> text As String) 'void
    End Sub
    ''' <summary>
    ''' Call after inserting objects and before saving, or they are not written into the page
    ''' content.
    ''' </summary>
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDFPage_GenerateContent", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function FPDFPage_GenerateContent(page As IntPtr) As Boolean
    End Function
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDF_StartLoadPage", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function FPDF_StartLoadPage(document As IntPtr, pageIndex As Integer) As IntPtr '(FPDF_PAGE)
    End Function
    ''' <summary>
    ''' Applies the matrix [a b c d e f]; 1,0,0,1,72,720 moves an object 72 points right and 720 up
    ''' without scaling.
    ''' </summary>
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDFPageObj_Transform", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Sub FPDFPageObj_Transform(pageObject As IntPtr, a As Double, b As Double, c As Double, d As Double, e As Double, f As Double) 'void
    End Sub
    ''' <summary>
    ''' The byte array is pinned for the call, and size must equal its length.
    ''' </summary>
    <DllImport("x64\pdfium.dll", EntryPoint:="FPDFText_LoadFont", CallingConvention:=CallingConvention.Cdecl)>
    Friend Shared Function FPDFText_LoadFont(document As IntPtr, data() As Byte, size As UInteger, fontType As Integer, cid As Boolean) As IntPtr  '(FPDF_FONT)
    End Function

End Class
