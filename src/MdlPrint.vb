' Sends a short control sequence to a named printer as a raw spooler job, so the driver does not
' render it. OpenCashdrawer builds the sequence and hands it to RawPrinter.PrintRaw. PrintRaw
' converts the string to an ANSI byte buffer and drives the winspool calls in order: open printer,
' start document, start page, write, end page, end document, close printer. The buffer is freed on
' every exit path.
Imports System.Runtime.InteropServices

Module MdlPrint

    ''' <summary>
    ''' The sequence begins with the escape character (27) and goes to the printer named in
    ''' Users_Text01. PrintRaw's Boolean result is ignored, so a failure shows nothing here beyond
    ''' any message PrintRaw itself displays.
    ''' </summary>
    Sub OpenCashdrawer()
        Dim Code_Text As String = Chr(27) & "p0@@"
        Dim PrinterName As String = Users_Text01
        RawPrinter.PrintRaw(PrinterName, Code_Text)
    End Sub

    Public Class RawPrinter
        ''' <summary>
        ''' The layout mirrors the spooler's DOC_INFO_1 structure with wide strings, which is why
        ''' StartDocPrinter is called with level 1 and the W entry points are imported.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Structure DOCINFO
            <MarshalAs(UnmanagedType.LPWStr)> Public pDocName As String
            <MarshalAs(UnmanagedType.LPWStr)> Public pOutputFile As String
            <MarshalAs(UnmanagedType.LPWStr)> Public pDataType As String
        End Structure

        ''' <summary>
        ''' SetLastError is set on each import, so Marshal.GetLastWin32Error can report why a call
        ''' returned False.
        ''' </summary>
        <DllImport("winspool.drv", EntryPoint:="OpenPrinterW", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function OpenPrinter(ByVal printerName As String, ByRef hPrinter As IntPtr, ByVal printerDefaults As Integer) As Boolean : End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean : End Function

        <DllImport("winspool.drv", EntryPoint:="StartDocPrinterW", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal level As Integer, ByRef documentInfo As DOCINFO) As Boolean : End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function EndDocPrinter(ByVal hPrinter As IntPtr) As Boolean : End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function StartPagePrinter(ByVal hPrinter As IntPtr) As Boolean : End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function EndPagePrinter(ByVal hPrinter As IntPtr) As Boolean : End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WritePrinter(ByVal hPrinter As IntPtr, ByVal buffer As IntPtr, ByVal bufferLength As Integer, ByRef bytesWritten As Integer) As Boolean : End Function

        Public Shared Function PrintRaw(ByVal printerName As String, ByVal origString As String) As Boolean
            Dim hPrinter As IntPtr
            Dim documentInfo As DOCINFO = New DOCINFO
            ' The length is counted in characters while the buffer holds ANSI bytes. The two match
            ' when each character maps to one byte, as with the five-character drawer sequence,
            ' which gives a length of 5.
            Dim documentLength As Integer = origString.Length
            Dim documentPointer As IntPtr = Marshal.StringToCoTaskMemAnsi(origString)
            Dim bytesPrinted As Integer

            'Prepare le document
            documentInfo.pDocName = "OpenDrawer"
            ' RAW makes the spooler pass the bytes to the printer unchanged. pOutputFile is left
            ' Nothing, so the job goes to the device rather than to a file.
            documentInfo.pDataType = "RAW"

            ' True means no managed exception was thrown and the printer was opened and the document
            ' started. It does not reflect the Boolean results of the later spooler calls.
            Try
                ' Passing 0 for the defaults opens the printer with its default settings.
                If Not OpenPrinter(printerName, hPrinter, 0) Then Return False 'Permet de d'ouvrir l'imprimante
                ' If the document cannot be started, the handle is closed before returning.
                If Not StartDocPrinter(hPrinter, 1, documentInfo) Then
                    ClosePrinter(hPrinter)
                    Return False
                End If
                StartPagePrinter(hPrinter)                          'Indique la création d'une nouvelle page
                WritePrinter(hPrinter, documentPointer, documentLength, bytesPrinted) 'Envoi les données vers l'imprimante
                EndPagePrinter(hPrinter)                            'Indique que la page est terminée
                EndDocPrinter(hPrinter)                             'Insert la fin du document
                ClosePrinter(hPrinter)                              'Ferme l'imprimante
                Return True

            Catch oError As Exception
                ' Managed exceptions are shown with their full details and then reported as a
                ' failure.
                MsgBox("Error occurred: " + oError.ToString)
                Return False

            Finally
                Marshal.FreeCoTaskMem(documentPointer)              'on libére la mémoire
            End Try
        End Function
    End Class
End Module
