Public NotInheritable Class Win32Wrapper
    ''' <summary>
    ''' Drive-type codes matching the values GetDriveType returns, from 0 for an unknown type to 6
    ''' for a RAM disk.
    ''' </summary>
    Public Const DRIVE_UNKNOWN As Integer = 0
    Public Const DRIVE_NO_ROOT_DIR As Integer = 1
    Public Const DRIVE_REMOVABLE As Integer = 2
    Public Const DRIVE_FIXED As Integer = 3
    Public Const DRIVE_REMOTE As Integer = 4
    Public Const DRIVE_CDROM As Integer = 5
    Public Const DRIVE_RAMDISK As Integer = 6

    ''' <summary>
    ''' Takes a root path such as "C:\" and returns one of the DRIVE_ codes above.
    ''' </summary>
    Private Declare Function GetDriveType Lib "kernel32.dll" Alias "GetDriveType" (ByVal lpRootPathName As String) As UInteger

    ''' <summary>
    ''' Fills the two StringBuilder buffers with the volume label and the file system name, and
    ''' writes the serial number, maximum component length and flags through the ByRef arguments;
    ''' returns False when the volume cannot be queried.
    ''' </summary>
    Private Declare Function GetVolumeInformation Lib "kernel32.dll" Alias "GetVolumeInformation" (ByVal lpRootPathName As String, _
                                                                                           ByVal lpVolumeNameBuffer As System.Text.StringBuilder, _
                                                                                           ByVal nVolumeNameSize As Integer, _
                                                                                           ByRef lpVolumeSerialNumber As Integer, _
                                                                                           ByRef lpMaximumComponentLength As Integer, _
                                                                                           ByRef lpFileSystemFlags As Integer, _
                                                                                           ByVal lpFileSystemNameBuffer As System.Text.StringBuilder, _
                                                                                           ByVal nFileSystemNameSize As Integer) As Boolean

    ''' <summary>
    ''' Returns the volume label of the given root, read from the first buffer, or an empty string
    ''' when the call fails.
    ''' </summary>
    Private Shared Function GetVolumeName(ByVal strRootPath As String) As String
        Dim className As System.Text.StringBuilder = New System.Text.StringBuilder(256)
        Dim fileSystemName As System.Text.StringBuilder = New System.Text.StringBuilder(256)
        Dim volumeSerialNumber As Integer = 0
        Dim maxComponentLength As Integer = 0
        Dim fileSysFlags As Integer = 0
        Dim ok As Boolean

        ' Each size argument of 256 matches the capacity given to its StringBuilder, so the API is
        ' told the true buffer sizes.
        ok = Win32Wrapper.GetVolumeInformation(strRootPath, className, 256, volumeSerialNumber, maxComponentLength, fileSysFlags, fileSystemName, 256)

        If (ok) Then
            Return className.ToString
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the serial number of the volume holding the running executable as a decimal string,
    ''' or an empty string when the volume cannot be read.
    ''' </summary>
    Public Shared Function GetInformations() As String
        Dim className As System.Text.StringBuilder = New System.Text.StringBuilder(256)
        Dim fileSystemName As System.Text.StringBuilder = New System.Text.StringBuilder(256)
        Dim volumeSerialNumber As Integer = 0
        Dim maxComponentLength As Integer = 0
        Dim fileSysFlags As Integer = 0
        Dim ok As Boolean

        Dim txtRootPAth As String
        Dim txtVolumeName As String

        ' Keeps the drive root, so "C:\Apps\tool.exe" becomes "C:\".
        txtRootPAth = Application.ExecutablePath.Substring(0, 3)
        txtVolumeName = ""

        ok = Win32Wrapper.GetVolumeInformation(txtRootPAth, className, 256, volumeSerialNumber, maxComponentLength, fileSysFlags, fileSystemName, 256)

        If (ok) Then
            ' The serial is read into a signed Integer, so a serial with its high bit set prints
            ' as a negative number.
            txtVolumeName = volumeSerialNumber.ToString
        End If

        Return txtVolumeName

    End Function

End Class
