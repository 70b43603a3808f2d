' Holds the program-wide pieces the other files share: Windows CE native declarations from
' CoreDll, user-facing message strings, regex patterns, null markers and helper functions.
' getDeviceID asks the kernel for the hardware ID, and applcode derives an eight-character code
' from it. The path helpers cache the executable folder and build the storage folder. That folder
' prefers a storage card found through registry profiles or a root-folder scan, falls back to the
' application data folder, and has the application name appended.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Module globals

    ''' <summary>
    ''' Receives the handles and IDs written by the native CreateProcess; its fields follow the
    ''' order of the Windows PROCESS_INFORMATION structure. A caller who passes one to the wrapper
    ''' owns both handles and must close them.
    ''' </summary>
    Public Class ProcessInfo
        Public hProcess As IntPtr
        Public hThread As IntPtr
        Public ProcessId, ThreadId As Integer ' you really need these handles only. 
    End Class

    ''' <summary>
    ''' The managed wrapper below passes zero for every option except the image name, command line,
    ''' startup buffer and ProcessInfo.
    ''' </summary>
    Public Declare Function CreateProcess Lib "CoreDll.dll" _
    (ByVal imageName As String, ByVal cmdLine As String, _
                ByVal lpProcessAttributes As IntPtr, _
                ByVal lpThreadAttributes As IntPtr, _
                ByVal boolInheritHandles As Integer, _
                ByVal dwCreationFlags As Integer, _
                ByVal lpEnvironment As IntPtr, _
                ByVal lpszCurrentDir As IntPtr, _
                ByVal si As Byte(), _
                ByVal pi As ProcessInfo) As Integer

    Public Declare Function WaitForSingleObject Lib "CoreDll.dll" _
        (ByVal Handle As IntPtr, ByVal Wait As Int32) As Int32
    Public Declare Function GetLastError Lib "CoreDll.dll" () As Int32
    Public Declare Function CloseHandle Lib "CoreDll.dll" (ByVal Handle As IntPtr) As Int32

    ''' <summary>
    ''' Used by getDeviceID with no input buffer; the output buffer carries its allocated size in
    ''' its first four bytes.
    ''' </summary>
    Public Declare Function KernelIoControl Lib "CoreDll.dll" (ByVal dwIoControlCode As Integer, ByVal lpInBuf As IntPtr, ByVal nInBufSize As Integer, ByVal lpOutBuf As Byte(), ByVal nOutBufSize As Integer, ByRef lpBytesReturned As Integer) As Boolean
    Public Const MSG_SCANNING_PORTS As String = "Scanning serial ports. Please wait..."
    Public Const MSG_IDENTIFYING_DEV As String = "Identifying devices. Please wait..."
    Public Const MSG_EMPTY_DEVFILE As String = "Device description file is empty!"
    Public Const MSG_DEVICE_ERR As String = "Device error: "
    Public Const MSG_BLUETOOTH As String = "Bluetooth "
    Public Const MSG_BTDEVICE As String = "Bluetooth serial device."
    Public Const MSG_MARKING_AS_UNAVAILABLE As String = _
        "Marking device as unavailable. Use 'Restart' to remove." & vbCrLf
    Public Const MSG_NO_BLUETOOTH_DEV_SELECTED As String = _
    "Can't connect to Bluetooth device. Select a Bluetooth Serial Device Service first. Then try to connect again."
    Public Const MSG_BLUETOOTH_MGR_WARNING As String = _
            "Use the Bluetooth manager to set up a serial Bluetooth device pairing." & vbCrLf & "Then try again"
    Public Const MSG_NODEVICE As String = " no device"
    Public Const MSG_NODEVICE_FILE As String = "No device description file found!"
    Public Const MSG_DEVICE As String = " device: "
    Public Const MSG_WAIT As String = " Please wait..."
    Public Const MSG_BRINEVIK_SUPPORT As String = "Please report this error to BRINEVIK Support."
    Public Const MSG_FILE_READ_ERR As String = "Failed to read the file "
    Public Const MSG_XML_STREAM_ERR As String = "Failed to process xml stream from "
    Public Const MSG_COM_PORT_OBJ_ERR As String = "Error creating new serial port object: "
    Public Const MSG_SERIALDEVICE As String = " is a serial device."
    Public Const MSG_UNAVAILABLEDEVICE As String = "is unavailable."
    ''' <summary>
    ''' Format string; {0} takes the name of what could not be opened.
    ''' </summary>
    Public Const MSG_COMMPORT_LOCKED As String = _
        "Cannot open {0}. The check that another program isn't using the port. " & _
        "If not, and the device is connected via a Compact Flash Serial Port adapter: " & _
        "try removing and re-inserting the CF adapter in the Pocket PC, and try again."
    Public Const MSG_NO_COMMPORTS As String = "There are no serial ports!"
    Public Const MSG_CONNECTING As String = "Connecting to indicator(s). Please wait..."
    Public Const MSG_DISCONNECTING As String = "Disconnecting from indicator(s). Please wait..."
    Public Const MSG_READING_DEVFILE As String = "Reading device description file. Please wait..."
    Public Const MSG_CONNECT As String = "Connect"
    Public Const MSG_DISCONNECT As String = "Disconnect"
    Public Const MSG_NODEVICES As String = "No devices found!"
    ''' <summary>
    ''' Format string; {0} is the number of device descriptions loaded.
    ''' </summary>
    Public Const MSG_READ_DEVFILE As String = "Loaded {0} device descriptions."
    Public Const MSG_DEVFOUND As String = "{0} found '{1}'."
    Public Const MSG_AUTO As String = "Auto"
    Public Const MSG_MANUAL As String = "Manual"
    Public Const MSG_FOUND_ALL As String = "Found weigh scales and RFID reader devices."

    Public Const SQLDELIM As String = "'"
    'regex set
    Public Const REGEX_GENERIC_PATTERN As String = "\w[\s\w]{0,}"
    Public Const REGEX_EID_PATTERN As String = "^*\d?(?<MID>\d{3})[\,,;,\s]?(?<EID>\d{12,16})"

    ''' <summary>
    ''' Matches 1 to 16 word characters or spaces that neither start nor end with a space, captured
    ''' as VID; "Cow 12" matches but " Cow" does not.
    ''' </summary>
    Public Const REGEX_VID_PATTERN As String = "^(?<VID>\w([ \w]{0,14}\w)?)$"
    ''' <summary>
    ''' Accepts 4 to 16 digits only, captured as NID: "1234" matches, "123" does not.
    ''' </summary>
    Public Const REGEX_NID_PATTERN As String = "^(?<NID>\d{4,16})$"
    Public Const REGEX_POSITIVE_REAL_NUMBER_PATTERN As String = "^((\d*\.\d+)|(\d+))$"
    ''' <summary>
    ''' Unanchored, so it picks the first number out of longer text into WEIGHT; for "W: -12.5kg" it
    ''' captures "-12.5".
    ''' </summary>
    Public Const REGEX_REAL_NUMBER_PATTERN As String = "(?<WEIGHT>(-?\d*\.\d+)|(-?\d+))"
    Public Const REGEX_POSITIVE_INTEGER_NUMBER_PATTERN As String = "^(\d+)$"
    Public Const REGEX_INTEGER_NUMBER_PATTERN As String = "^(-?\d+)$"
    ''' <summary>
    ''' Same shape as the VID pattern but limited to 1 to 10 characters.
    ''' </summary>
    Public Const REGEX_SETUP_CODE_FIELD_PATTERN As String = "^(\w([ \w]{0,8}\w)?)$"

    ''' <summary>
    ''' Marker for "no weight"; commport starts its Weight at this value.
    ''' </summary>
    Public Const NULL_WEIGHT As Double = -9999
    Public Const NULL_GUID As String = "0000000-0000-0000-0000-0000000000"

    ''' <summary>
    ''' Shows msg in a critical message box, with the support line appended and the application name
    ''' as the title.
    ''' </summary>
    Friend Sub errormsg(ByVal msg As String)
        MsgBox(msg + vbCrLf + vbCrLf + MSG_BRINEVIK_SUPPORT, _
            MsgBoxStyle.Critical, APP_NAME)
    End Sub

    ''' <summary>
    ''' Returns True when the native call returns nonzero. If pi is Nothing, a local ProcessInfo
    ''' receives the handles and they are closed here.
    ''' </summary>
    Public Function CreateProcess(ByVal ExeName As String, ByVal CmdLine As String, ByVal pi As ProcessInfo) As Boolean

        Dim Rtn As Integer
        Dim startupInfo As [Byte]()
        ' Records whether the caller supplied pi before it is replaced, because that decides who
        ' closes the handles.
        Dim ownHandles As Boolean = pi Is Nothing
        If pi Is Nothing Then pi = New ProcessInfo()
        ' New Byte(128) gives 129 zeroed bytes, passed as the native startup information.
        startupInfo = New [Byte](128) {}

        ' Resolves to the native declaration by argument count and types; a zero return means no
        ' process was started and no handles came back.
        Rtn = CreateProcess(ExeName, CmdLine, System.IntPtr.Zero, System.IntPtr.Zero, 0, 0, System.IntPtr.Zero, System.IntPtr.Zero, _
            startupInfo, pi)
        If 0 = Rtn Then
            Return False
        End If
        If ownHandles Then CloseHandle(pi.hProcess) : CloseHandle(pi.hThread)
        Return True
    End Function

    Friend Function getDeviceID() As String
        Const IOCTL_HAL_GET_DEVICEID As Integer = &H1010054

        Dim kioOutSize As Integer
        ' allocate an initial buffer
        Dim kioOutput As Byte() = New Byte(19) {}
        Dim bytesReturned As Integer
        Dim returnValue As Boolean
        Dim lastError As Integer
        Dim j As Integer
        Dim sb As System.Text.StringBuilder

        bytesReturned = 0
        returnValue = False
        ' no input buffer! The target device buffer should be passed in pOutBuf!
        ' set return to the size of the memory allocation
        kioOutSize = kioOutput.Length
        System.BitConverter.GetBytes(kioOutSize).CopyTo(kioOutput, 0)

        ' we can hopefully just try this once. But if not it will fail to get the ID but will return the buffer size needed!
        While Not returnValue
            ' Only success or an exception ends the loop: error 50 and any unlisted error throw,
            ' while error 122 resizes the buffer and retries.
            If KernelIoControl(IOCTL_HAL_GET_DEVICEID, IntPtr.Zero, 0, kioOutput, kioOutSize, bytesReturned) Then
                returnValue = True
            Else
                lastError = Marshal.GetLastWin32Error()
                Select Case lastError
                    Case 50 ' ERROR_NOT_SUPPORTED 
                        Throw New NotSupportedException("IOCTL_HAL_GET_DEVICEID is not supported on this device", New Win32Exception(lastError))
                    ' The driver reports the size it needs in the first four bytes; New
                    ' Byte(kioOutSize) then allocates one byte more, while the size written back
                    ' and passed on the retry stays kioOutSize, so a reported 40 gives a 41-byte
                    ' array with 40 passed.
                    Case 122
                        ' ERROR_INSUFFICIENT_BUFFER
                        ' get the required size only if the result is ERROR_INSUFFICIENT_BUFFER 
                        kioOutSize = BitConverter.ToInt32(kioOutput, 0)

                        ' must be one larger!! ERROR_INSUFFICIENT_BUFFER does not seem to be an error in this case, it is just giving you the required size of the buffer
                        kioOutput = New Byte(kioOutSize) {}
                        System.BitConverter.GetBytes(kioOutSize).CopyTo(kioOutput, 0)

                        ' next loop will try again
                    Case Else
                        Throw New Win32Exception(lastError, "Unexpected error")
                End Select
            End If
        End While
        ' The buffer starts with five 32-bit fields: the size at byte 0, then the offset and size
        ' of the preset ID and of the platform ID. Offsets count from the buffer start, so each ID
        ' is read in place.
        Dim presetIDOffset As Integer = BitConverter.ToInt32(kioOutput, 4)
        Dim presetIDSize As Integer = BitConverter.ToInt32(kioOutput, 8)
        Dim platformIDOffset As Integer = BitConverter.ToInt32(kioOutput, 12)
        Dim platformIDSize As Integer = BitConverter.ToInt32(kioOutput, 16)

        sb = New System.Text.StringBuilder()
        ' Each byte becomes two uppercase hex digits, so bytes 0x0A and 0xFF give "0AFF", and the
        ' two IDs are joined by a hyphen; a zero size makes its loop run no times and leaves that
        ' part empty.
        For j = presetIDOffset To presetIDOffset + presetIDSize - 1
            sb.Append(String.Format("{0:X2}", kioOutput(j)))
        Next
        sb.Append("-")
        For j = platformIDOffset To platformIDOffset + platformIDSize - 1
            sb.Append(String.Format("{0:X2}", kioOutput(j)))
        Next
        Return (sb.ToString())
    End Function
    '=======================================================
    Public Function applcode() As String
        Dim arrayOfBytes() As Byte
        Dim imei As String
        Dim asi As String = getDeviceID()

        ' IDs shorter than 32 characters are rejected with a message and an empty result, which
        ' keeps index 28 read below in range.
        If asi.Length < 32 Then
            MsgBox("DeviceId is too short: " + asi.Length.ToString)
            Return ""
        End If

        imei = ""
        arrayOfBytes = System.Text.ASCIIEncoding.ASCII.GetBytes(asi)
        Dim i As Integer
        ' Takes every fourth character from index 0 to 28, eight in all; for
        ' "00112233445566778899AABBCCDDEEFF" the result is "02468ACE".
        For i = 0 To 28 Step 4
            imei = imei + Chr(arrayOfBytes(i))
        Next

        Return imei
    End Function

    '=======================================================
    Friend Function APP_NAME() As String
        ' Static, so it is initialised once and any later assignment persists across calls; a
        ' non-empty value is returned straight away.
        Static _SBAPP_NAME As String = "herdMASTER"
        Dim pArray() As String
        Dim idxUB As Integer
        Dim codebaseStr As String
        If _SBAPP_NAME.Length > 0 Then Return _SBAPP_NAME
        Try
            'use codebase rather than system.windows.forms.application.executablepath
            'because of conflict with FenvoRix.dll assembly, which indicates the
            'application has name "\Program Files\FenvoRix.DLL". If this value is
            'used in saving user files, the files are hidden in the system.
            codebaseStr = System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase
            ' Takes the second-to-last path segment, the folder holding the assembly: "\Program
            ' Files\App\x.exe" splits into four parts and gives "App".
            pArray = codebaseStr.Split("\")
            idxUB = pArray.GetUpperBound(0)
            If idxUB > 1 Then
                codebaseStr = pArray(idxUB - 1)
            Else
                Throw New ApplicationException( _
                "Can't get application name: FenvoRix.DLL not in application directory")
            End If
            _SBAPP_NAME = codebaseStr
        Catch ex As Exception
            ' A failure only shows a message, and the stored name is returned unchanged.
            MsgBox("Error in APP_NAME(): " + ex.Message)
        End Try
        Return _SBAPP_NAME
    End Function

    Friend Function getIndicatorsDescriptionFileName() As String
        ' Built once on the first call; getExecutableFolderPath ends with a backslash, so the file
        ' name is appended directly.
        Static _descFileName As String = getExecutableFolderPath() + "dataloggers.xml"
        Return (_descFileName)
    End Function

    Public Enum CSIDL As Integer
        CSIDL_DESKTOP = &H0
        CSIDL_PROGRAMS = &H2
        CSIDL_PERSONAL = &H5
        CSIDL_FAVORITES_GRYPHON = &H6
        CSIDL_STARTUP = &H7
        CSIDL_DRIVES = &H11
        CSIDL_APPDATA = &H1A
    End Enum

    ''' <summary>
    ''' Windows CE shell call that writes the folder path for a CSIDL value into lpszPath.
    ''' </summary>
    <DllImport("coredll.dll")> _
    Private Function SHGetSpecialFolderPath( _
        ByVal hwndOwner As Int32, _
        ByVal lpszPath As String, _
        ByVal nFolder As CSIDL, _
        ByVal fCreate As Boolean _
        ) As Boolean
    End Function

    Friend Function getSpecialFolderPath(ByVal csidl As CSIDL) As String
        Dim sAppData As String = "".PadLeft(255, " "c)
        ' The 255-space string is the output buffer; the Boolean result is ignored, so on failure
        ' the spaces come back unchanged.
        SHGetSpecialFolderPath(0, sAppData, csidl, False)
        ' The native string ends at the first null character, and everything after it is
        ' discarded.
        If sAppData.IndexOf(ControlChars.NullChar) > -1 Then
            sAppData = sAppData.Substring(0, sAppData.IndexOf(ControlChars.NullChar))
        End If
        Return sAppData
    End Function

    Friend Function getExecutableFolderPath() As String
        Static _folderPath As String = Nothing
        ' Computed on the first call only and cached in the static for later calls.
        If _folderPath Is Nothing Then
            Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase
            ' A desktop or Mono CodeBase is a file: URI, whose local path is the plain one.
            If codeBase.StartsWith("file:") Then codeBase = New Uri(codeBase).LocalPath
            ' GetDirectoryName drops the file name, and the trailing backslash lets callers append
            ' a file name directly.
            _folderPath = System.IO.Path.GetDirectoryName(codeBase) + "\"
        End If
        Return (_folderPath)
    End Function


    Friend Function getAppStorageFolderPath() As String
        'Look for %CSIDL_APPDATA% directory for current application, creating it if necessary
        Dim sd As String = getFirstStorageCard()
        ' A storage card is preferred; the application data folder serves as the base only when
        ' none is found.
        If sd = String.Empty Then sd = getSpecialFolderPath(CSIDL.CSIDL_APPDATA)
        sd = sd + "\" + APP_NAME
        ' Creates the folder on first use, so callers can write into the returned path at once.
        If Not (System.IO.Directory.Exists(sd)) Then System.IO.Directory.CreateDirectory(sd)
        Return sd
    End Function

    Friend Function FlashDrv_Folder() As String
        Dim folder As String
        Dim StorageGroupKey As Microsoft.Win32.RegistryKey
        ' The FlashDrv profile names the main flash folder, which getFirstStorageCard must skip.
        StorageGroupKey = Microsoft.Win32.Registry.LocalMachine. _
            OpenSubKey("\System\StorageManager\Profiles\FlashDrv")

        folder = ""

        Try
            If Not IsNothing(StorageGroupKey) Then
                ' A missing Folder value makes this just "\", which the next check turns into an
                ' empty string; a missing key or any exception also leaves the result empty.
                folder = "\" & StorageGroupKey.GetValue("Folder")
                StorageGroupKey.Close()
            End If
            If folder = "\" Then folder = ""
        Catch ex As Exception
        End Try
        Return folder ' dont return folder name if the registry entries are not present. 
    End Function

    Friend Function SDCard_Folder() As String
        'The installed storage devices are listed in the registry under
        'HKEY_LOCAL_MACHINE\System\StorageManager\Profiles.
        'Storage cards are the SDMemory, MMC and SDMMC profiles.

        Dim sdFolder As String = ""
        Dim m As System.Text.RegularExpressions.Match
        Dim strCardName As String

        ' Anchored, so only profiles named exactly SDMemory, MMC or SDMMC count; a name such as
        ' SDMemory2 does not.
        Dim rgxCardTypes As System.Text.RegularExpressions.Regex = _
                New System.Text.RegularExpressions.Regex("^(SDMemory|MMC|SDMMC)$", _
                        System.Text.RegularExpressions.RegexOptions.Compiled)

        Dim StorageGroupKey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.LocalMachine. _
            OpenSubKey("\System\StorageManager\Profiles")

        For Each SubKeyName As String In StorageGroupKey.GetSubKeyNames()
            Dim StorageShortName As String = SubKeyName
            strCardName = StorageShortName
            Dim StorageEntryKey As Microsoft.Win32.RegistryKey = _
                StorageGroupKey.OpenSubKey(SubKeyName, False)

            If Not IsNothing(strCardName) Then
                m = rgxCardTypes.Match(strCardName)
                If m.Success Then
                    ' The first matching profile wins; one with no Folder value gives no card.
                    sdFolder = "\" & StorageEntryKey.GetValue("Folder")
                    If sdFolder = "\" Then sdFolder = ""
                    StorageEntryKey.Close()
                    Exit For
                End If
            End If
            StorageEntryKey.Close()
        Next

        StorageGroupKey.Close()
        ' A folder from the registry that does not exist on disk is dropped, as is an empty one.
        If Not System.IO.Directory.Exists(sdFolder) Then sdFolder = ""

        Return sdFolder

    End Function

    Friend Function getFirstStorageCard() As String
        'try to find storage card for current pocket PC

        'Return "" if no storage card is found

        'if storage card found, return its folder e.g. "\Storage Card"
        Dim sdi As System.IO.DirectoryInfo = New System.IO.DirectoryInfo("\")
        Dim fsi As System.IO.FileSystemInfo
        Dim cardname As String = ""

        ' A card found through the registry profiles is returned before any folder scan.
        Dim candidateCard As String = SDCard_Folder()

        If candidateCard <> "" Then Return candidateCard
        Dim flashdrv As String = FlashDrv_Folder()

        For Each fsi In sdi.GetFileSystemInfos()
            ' Directory and Temporary must both be set: Directory plus Temporary plus Hidden still
            ' masks to the sum and matches, while a plain directory gives only Directory and
            ' fails.
            If (System.IO.FileAttributes.Directory + _
            System.IO.FileAttributes.Temporary) = _
                (CInt(fsi.Attributes) And _
                (System.IO.FileAttributes.Directory + _
                System.IO.FileAttributes.Temporary)) Then
                'get storage card that is NOT the Main flash card
                cardname = "\" + fsi.Name
                ' The flash drive folder is skipped; both strings start with a backslash, so they
                ' compare directly.
                If cardname <> flashdrv Then
                    ' A folder holding the CAB file wins at once; otherwise the first folder whose
                    ' name contains "Card" is kept as a fallback.
                    If (System.IO.File.Exists(cardname + "\Dalritix herdMASTER.CAB")) Then
                        Return cardname
                    ElseIf cardname.IndexOf("Card") > -1 Then
                        ' in case cabinet file doesn't exist, e.g. on the first power-up,
                        ' return the first cardname that is not flashdrv and that contains "Card"
                        If candidateCard.Length = 0 Then candidateCard = cardname
                    End If
                End If
            End If
        Next
        ' Empty when neither the registry nor the scan found a card.
        Return candidateCard
    End Function

End Module
