Public Class EmptyRecycle

    ' -------------------------------------------------------------------------------------------- 
    ' EmptyRecycle demonstration
    '
    ' EmptyRecycle uses the API call SHEmptyRecycleBin to empty the Recycle Bin. 
    ' ** This call empties the current User's Recycle Bin -- not everyone's! ** 
    '
    ' The syntax for the SHEmptyRecycleBin:
    ' 
    '   sngErr = SHEmptyRecycleBin( hWnd as Integer, pszRootPath As String, dwFlags As Integer) 
    '
    '       Value to Return:    Optional
    '
    '       sngRet              Error number. If less than 0, an error exists. Vary rarely, this can
    '                               be !00000008 which means "not enough memory resources are
    '                               available to complete the operation." 
    '
    '       Required Parameters:
    '
    '       hWnd                Window Handle. This form is not modal, so you can pass 0. If
    '                               the form is modal, or if you want the dialog resized to 
    '                               fit on top of the specific window, you can put that window's 
    '                               .hWnd value here.
    '
    '       pszRootPath         If 0 or vbNullString, all Recycle Bins on all drives will be 
    '                               emptied. If a drive is specified (e.g., "C:\" or just "C"),
    '                               the Recycle Bin on that drive will be emptied.
    '
    '       dwFlags             Options for emptying the Recycle Bin:
    '
    '               SHERB_NOCONFIRMATION   0x00000001 : No dialog confirmation before emptying.
    '               SHERB_NOPROGRESSUI     0x00000002 : No progress tracking window during the
    '                                               emptying of the Recycle Bin.
    '               SHERB_NOSOUND          0x00000004 : No sound when the emptying is complete.
    ' --------------------------------------------------------------------------------------------

    Private Declare Function SHEmptyRecycleBin Lib "shell32.dll" Alias "SHEmptyRecycleBinA" (ByVal hWnd As Integer, ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer

    ''' <summary>
    ''' These are bit flags and can be combined with Or. CleanRecyle passes only the no-confirmation
    ''' bit, so the progress window and sound still follow the shell's defaults.
    ''' </summary>
    Private Const SHERB_NOPROGRESSUI As Short = &H2S
    Private Const SHERB_NOCONFIRMATION As Short = &H1S
    Private Const SHERB_NOSOUND As Short = &H4S

    ''' <summary>
    ''' Empties the current user's Recycle Bin on every drive without a confirmation prompt. Nothing
    ''' is returned, and any exception is dropped by the Catch below.
    ''' </summary>
    Public Shared Sub CleanRecyle()
        Try
            ' No owner window and no root path, so the bins on all drives are emptied. The returned
            ' HRESULT is discarded, so the caller cannot tell whether the bin was emptied.
            SHEmptyRecycleBin(0, Nothing, SHERB_NOCONFIRMATION)

        Catch
        End Try
    End Sub
End Class
