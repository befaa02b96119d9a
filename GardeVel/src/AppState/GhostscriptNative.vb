Option Strict Off
Option Explicit On
Namespace AppState
Partial Module GhostscriptNative
    ''' <summary>
    ''' cbCopy counts bytes, and neither pointer is checked, so the caller must ensure both regions
    ''' hold that many bytes.
    ''' </summary>
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal vDest As IntPtr, ByVal vSource As IntPtr, _
       ByVal cbCopy As Integer)
    ' MODULE: GSVIEW32
    '
    ' Purpose: Interface to ghostscript DLL
    Public TempFilePath As String
    Public PDFVersion As Integer = 0
    Public PDFPassword As String = String.Empty
    Public PDFOwnerPassword As String = String.Empty
    Public PDFPermissions As Integer = 0
    Public RevisionCode As Integer
    Public GhostScriptFilePath As String
    ''' <summary>
    ''' Field order and sizes must match gsapi_revision_t (two string pointers, then two C longs,
    ''' which are pointer-sized on 64-bit Linux, hence IntPtr); reordering breaks the native read.
    ''' </summary>
    Private Structure RevisionInfo
        Public Product As IntPtr
        Public Copyright As IntPtr
        Public Revision As IntPtr
        Public RevisionDate As IntPtr
    End Structure
    ''' <summary>
    ''' len must be the byte size of RevisionInfo; a nonzero result means the structure was not
    ''' filled.
    ''' </summary>
    Private Declare Function GsapiRevision Lib "gsdll32.dll" Alias "gsapi_revision" (ByRef pr As RevisionInfo, ByVal len As Integer) As Integer
    ' Functions for interfacing directly to GhostScript
    Private Declare Function GsapiNewInstance Lib "gsdll32.dll" Alias "gsapi_new_instance" (ByRef pinstance As IntPtr, ByVal caller_handle As IntPtr) As Integer
    ''' <summary>
    ''' The callback delegates must stay referenced for the instance's lifetime, or garbage
    ''' collection leaves Ghostscript calling freed code.
    ''' </summary>
    Private Declare Function GsapiSetStdio Lib "gsdll32.dll" Alias "gsapi_set_stdio" (ByVal instance As IntPtr, ByVal stdin As StdioCallback, ByVal stdout As StdioCallback, ByVal stderr As _
       StdioCallback) As Integer
    ''' <summary>
    ''' Call GsapiExit on the instance before deleting it.
    ''' </summary>
    Private Declare Sub GsapiDeleteInstance Lib "gsdll32.dll" Alias "gsapi_delete_instance" (ByVal instance As IntPtr)
    'Sub gsapi_delete_instance (gs_main_instance *
    Private Declare Function GsapiInitWithArgs Lib "gsdll32.dll" Alias "gsapi_init_with_args" (ByVal instance As IntPtr, ByVal argc As Integer, ByVal argv As IntPtr) As _
       Integer
    'Int gsapi_init_with_args (gs_main_instance * minst, int
    ' argc, char *
    ' argv[])
    Private Declare Function GsapiRunFile Lib "gsdll32.dll" Alias "gsapi_run_file" (ByVal instance As IntPtr, ByVal file As String, ByVal Fl1 As Integer, ByVal Fl2 As Integer) As Integer
    ' int gsapi_run_file(gs_main_instance *minst,char *file_name,int fl1,int fl2)
    Private Declare Function GsapiExit Lib "gsdll32.dll" Alias "gsapi_exit" (ByVal instance As IntPtr) As Integer

    Private Function StdioProxy(ByVal instance As IntPtr, ByVal buffer As IntPtr, ByVal length As Integer) As Integer
        Return HandleStdio(instance, buffer, length)
    End Function
End Module
End Namespace
