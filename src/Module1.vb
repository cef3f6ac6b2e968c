' Guards removable drives against autorun infections. DoAction reacts to device arrival and
' removal messages, decodes the new drive letter and, unless the volume is optical, runs ScanData.
' ScanData first has LookAutorun find the root autorun.inf and the program it names, hold both
' open exclusively in per-drive slots, and in automatic mode delete or rename them. TabulateFiles
' then collects suspicious executables and shortcuts, which go either to a dialog for the user or
' straight to FixFile. Locked drives are recorded in xDrive, keyed by letter, so CheckPlugDevices
' can release them once the drive is gone. Settings live in Settings.cfg beside the program and
' are mirrored in module-level flags; other helpers toggle autorun policy, the startup entry and
' USB storage registry values, and all of them log through jLog.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Module Module1
    ''' <summary>
    ''' Behaviour switches read by ReadConfig and reset by LoadDefault. cAuto makes LookAutorun and
    ''' ScanData act without asking, cUnhide clears attributes on hidden companions in FixFile, and
    ''' cImmunity lets LookAutorun call Immunity.Immunize after handling autorun.inf.
    ''' </summary>
    Public cAuto, cUnhide, cImmunity As Boolean
    ''' <summary>
    ''' What automatic or dialog fixes do to a flagged file. It is stored in Settings.cfg as its
    ''' number (iNothing 0, iDelete 1, iFreeze 2), and iNothing makes FixFile and LookAutorun skip
    ''' both the delete and the rename.
    ''' </summary>
    Public cAction As iAction
    ''' <summary>
    ''' When False, a device arrival is only logged and announced; no volume decoding or scan
    ''' happens.
    ''' </summary>
    Public cProtect As Boolean
    ''' <summary>
    ''' DevNotify adds balloons for connect and disconnect, wLog makes jLog also append to
    ''' Activity.log, and TrayClick mirrors whether the tray menu is enabled.
    ''' </summary>
    Public TrayClick, DevNotify, wLog As Boolean
    Enum iAction
        iNothing
        iDelete
        iFreeze
    End Enum
    Private ls1 As ListViewItem
    Public Structure ApplicationClass
        Dim PrevInstance As Boolean
        Dim Path As String
        Dim CompanyName As String
        Dim ProductName As String
        Dim Version As String
        Dim Title As String
        Dim Major As String
        Dim MajorRevision As String
        Dim Minor As String
        Dim MinorRevision As String
        Dim Revision As String
        Dim Description As String
        Dim Copyright As String
    End Structure
    ''' <summary>
    ''' Builds a fresh snapshot on every call, including the process scan behind PrevInstance, so
    ''' callers that only need Path still pay for that scan. Version parts are stored as strings.
    ''' </summary>
    Public Function App() As ApplicationClass
        With App
            .PrevInstance = GetPrevInstance()
            .Path = My.Application.Info.DirectoryPath
            .CompanyName = My.Application.Info.CompanyName
            .ProductName = My.Application.Info.ProductName
            .Version = My.Application.Info.Version.ToString
            .Major = My.Application.Info.Version.Major
            .MajorRevision = My.Application.Info.Version.MajorRevision
            .Minor = My.Application.Info.Version.Minor
            .MinorRevision = My.Application.Info.Version.MinorRevision
            .Revision = My.Application.Info.Version.Revision
            .Title = My.Application.Info.Title
            .Description = My.Application.Info.Description
            .Copyright = My.Application.Info.Copyright
        End With
    End Function
    ''' <summary>
    ''' The count includes the current process, so a single running copy gives False and a second
    ''' copy gives True.
    ''' </summary>
    Private Function GetPrevInstance() As Boolean
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Finds the lowest set bit of the volume unit mask, where bit 0 is A and bit 25 is Z. For a
    ''' mask of &amp;H10 the loop shifts four times, stops with iIndex 4 and returns Chr(69), "E".
    ''' Unit is ByRef, so the caller's value is shifted too.
    ''' </summary>
    Private Function GetDriveLetterFromMask(ByRef Unit As Integer)
        Dim iIndex As Integer = 0
        Do While iIndex <= 25
            If (Unit And 1) Then
                Exit Do
            End If

            Unit = Unit >> 1
            iIndex = iIndex + 1
        Loop
        Return Chr(iIndex + 65)
    End Function
    Public Function IsOptical(ByVal drive As String) As Boolean
        Dim info As IO.DriveInfo
        info = My.Computer.FileSystem.GetDriveInfo(drive)
        If info.DriveType = IO.DriveType.CDRom Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' A blank volume label is shown as "Removable Drive" whatever the drive type.
    ''' </summary>
    Public Function DriveName(ByVal drive As String) As String
        Dim info As IO.DriveInfo
        info = My.Computer.FileSystem.GetDriveInfo(drive)
        If info.VolumeLabel = "" Then
            Return "Removable Drive"
        Else
            Return info.VolumeLabel
        End If
    End Function
    Public Function IsFixed(ByVal drive As String) As Boolean
        Dim info As IO.DriveInfo
        info = My.Computer.FileSystem.GetDriveInfo(drive)
        If info.DriveType = IO.DriveType.Fixed Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsRemovable(ByVal drive As String) As Boolean
        Dim info As IO.DriveInfo
        info = My.Computer.FileSystem.GetDriveInfo(drive)
        If info.DriveType = IO.DriveType.Removable Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function DataExists(ByVal path As String) As Boolean
        Return My.Computer.FileSystem.FileExists(path)
    End Function
    Public Function DirExists(ByVal path As String) As Boolean
        Return My.Computer.FileSystem.DirectoryExists(path)
    End Function
    ''' <summary>
    ''' Same check as DirExists; LookAutorun uses it so that a folder named autorun.inf is not
    ''' treated as the file.
    ''' </summary>
    Public Function IsDir(ByVal path As String) As Boolean
        Return My.Computer.FileSystem.DirectoryExists(path)
    End Function
    ''' <summary>
    ''' Entry point for a newly mounted drive. drive must be a root such as "E:\" because the
    ''' helpers append file names directly to it. LookAutorun runs before TabulateFiles so that atf
    ''' and the locks are already set when results are reported.
    ''' </summary>
    Public Sub ScanData(ByVal drive As String, Optional ByVal act As iAction = iAction.iNothing)
        jLog("Check for Disk Media...")
        ' A reader slot with no media has no readable root, so the scan stops here.
        If Not My.Computer.FileSystem.DirectoryExists(drive) Then
            jLog("No Disk Media Exists")
            Exit Sub
        End If
        jLog("Look for autorun.inf...")
        LookAutorun(drive)
        MsgBalloon("Please Wait...", "Scanning New Drive", ToolTipIcon.Info)
        jLog("Automatic Action for scanning: " & cAuto)
        ' With cAuto off, autorun.inf files and the programs they launch are added to the list so
        ' the user can choose. With cAuto on, LookAutorun has already dealt with the root
        ' autorun.inf.
        Dim oFile As Collection = TabulateFiles(drive, Not cAuto)
        jLog("Auto File Found: " & oFile.Count)
        If oFile.Count > 0 Then
            If Not cAuto Then
                jLog("Entering Dialog...")
                frmdialog.Show()
                frmdialog.GetFile(oFile)
                MsgBalloon("Choose now your action!", "Scan Complete!", ToolTipIcon.Info)
            Else
                FixFile(oFile)
            End If
        Else
            ' atf was set by LookAutorun during this same scan, so a clean file list can still
            ' report a blocked autorun.inf.
            If atf Then
                MsgBalloon("New Drive: " & drive & vbNewLine & "Drive Name: " & DriveName(drive), "Autorun Virus File Blocked!", ToolTipIcon.Error)
            Else
                MsgBalloon("New Drive: " & drive & vbNewLine & "Drive Name: " & DriveName(drive), "No Threat Found", ToolTipIcon.Info)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reuses the one tray icon of frmmain, so a new balloon replaces one still showing; 5000 is
    ''' the timeout in milliseconds.
    ''' </summary>
    Public Sub MsgBalloon(ByVal Prompt As String, Optional ByVal title As String = "", Optional ByVal Icon As ToolTipIcon = ToolTipIcon.None)
        frmmain.Tray.BalloonTipTitle = title
        frmmain.Tray.BalloonTipText = Prompt
        frmmain.Tray.BalloonTipIcon = Icon
        frmmain.Tray.ShowBalloonTip(5000)
    End Sub
    ''' <summary>
    ''' Common header of a device broadcast. DoAction reads this first to learn the device type
    ''' before reading the larger volume layout from the same pointer.
    ''' </summary>
    Public Structure DEV_BROADCAST_HDR
        Dim dbch_size As Int32
        Dim dbch_devicetype As Int32
        Dim dbch_reserved As Int32
    End Structure
    ''' <summary>
    ''' Volume form of the broadcast; dbcv_unitmask has one bit per drive letter.
    ''' </summary>
    Private Structure DEV_BROADCAST_VOLUME
        Dim dbcv_size As Int32
        Dim dbcv_devicetype As Int32
        Dim dbcv_reserved As Int32
        Dim dbcv_unitmask As Int32
        Dim dbcv_flags As Int16
    End Structure

    Private Const WM_DEVICECHANGE As Integer = &H219 '537
    Private Const DBT_DEVICEARRIVAL As Integer = &H8000 '32768
    Private Const DBT_DEVTYP_VOLUME As Integer = &H2 '2
    Private Const DBT_DEVICEREMOVECOMPLETE As Long = &H8004&
    ''' <summary>
    ''' Receives window messages and reacts only to device changes and to the registered
    ''' QueryCancelAutoPlay message; every other message is ignored.
    ''' </summary>
    Public Sub DoAction(ByVal m As Message)
        If m.Msg = WM_DEVICECHANGE Then
            jLog("Receiving Windows Message from Devices...")
            ' Arrival and removal are told apart by WParam; other device-change codes produce only
            ' the log lines.
            If m.WParam = DBT_DEVICEARRIVAL Then
                If DevNotify = True Then
                    MsgBalloon("New Device Connected", "Notification")
                End If
                jLog(">> New Device Detected")
                jLog("Device Protection: " & cProtect)
                If cProtect Then
                    ' The header is read first because LParam points at a different structure for
                    ' each device type, and only a volume broadcast may be read as
                    ' DEV_BROADCAST_VOLUME.
                    Dim devBroadCastHeader As DEV_BROADCAST_HDR = DirectCast(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
                    If devBroadCastHeader.dbch_devicetype = DBT_DEVTYP_VOLUME Then
                        Dim devBroadcastVolume As DEV_BROADCAST_VOLUME = DirectCast(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
                        Dim drive As String = GetDriveLetterFromMask(devBroadcastVolume.dbcv_unitmask) & ":\"
                        jLog("New Drive Found: " & drive)
                        jLog("Drive Name of New Drive: " & DriveName(drive))
                        If Not IsOptical(drive) Then
                            jLog("Scanning " & drive & "...")
                            ScanData(drive)
                        Else
                            MsgBalloon("Optical Disc Media Detected", "InfBlocker", ToolTipIcon.Info)
                        End If
                    End If
                End If
            ElseIf m.WParam = DBT_DEVICEREMOVECOMPLETE Then
                jLog("<< Drive is Disconnected")
                ' Runs before the notification so that locks held on the removed drive are closed
                ' at once.
                CheckPlugDevices()
                If DevNotify = True Then
                    MsgBalloon("A Device was Disconnected", "Notification")
                End If
            End If
            jLog("Ready>>>")
        ElseIf m.Msg = QueryCancelAutoPlay Then
            jLog("Autorun Currently OFF")
        End If
    End Sub
    ''' <summary>
    ''' Returns the extension length without its dot, so "setup.exe" gives 3 and a name with no
    ''' extension gives -1.
    ''' </summary>
    Public Function GetExtensionLength(ByVal path As String) As Long
        Dim Fi As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(path)
        Return Len(Fi.Extension) - 1
    End Function
    ''' <summary>
    ''' Returns the text after the last backslash. A path with none is returned whole, because
    ''' InStrRev gives 0 and Mid then starts at 1.
    ''' </summary>
    Public Function GetFileName(ByVal path As String) As String
        Dim file As Long
        file = InStrRev(path, "\") + 1
        Return Mid(path, file)
    End Function
    ''' <summary>
    ''' Lower-cases the extension and drops the dot, so IsExecutable and the other comparisons
    ''' ignore case.
    ''' </summary>
    Public Function GetExtension(ByVal path As String) As String
        Dim Fi As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(path)
        Return Replace(Fi.Extension, ".", "").ToLower
    End Function
    ''' <summary>
    ''' Renames a file's extension to "xxx". For "E:\autorun.inf" the name has length 11 and the
    ''' extension length is 3, so Left keeps 8 characters, "autorun.", and the result is
    ''' "autorun.xxx". RenameFile takes only the new name, so the file stays in its folder. The
    ''' function returns True only when no exception occurs; an existing target name lands in Catch
    ''' and returns False.
    ''' </summary>
    Public Function SwapExtension(ByVal filename As String) As Boolean
        Try
            ' Read-only and system attributes are cleared first so the rename is not refused.
            SetAttr(filename, vbNormal)
            My.Computer.FileSystem.RenameFile(filename, Left(GetFileName(filename), Len(GetFileName(filename)) - GetExtensionLength(filename)) & "xxx")
            SwapExtension = True
        Catch
            jLog("Error on Swap Extension: " & Err.Description)
        End Try
    End Function
    ''' <summary>
    ''' c False writes &amp;HFF to NoDriveAutoRun and NoDriveTypeAutoRun under the Explorer policies
    ''' key of both HKLM and HKCU; c True deletes those four values. AutoPlay and FirstRun read the
    ''' same values back.
    ''' </summary>
    Public Sub AutoRun(ByVal c As Boolean)
        Try
            Dim NotDriveListMachine As RegistryKey = Registry.LocalMachine.OpenSubKey( _
           "SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", True)
            Dim NotDriveListUser As RegistryKey = Registry.CurrentUser.OpenSubKey( _
           "SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", True)
            ' A failure on any one write or delete skips the remaining ones and is logged. The
            ' outer Catch covers opening the keys, which needs write access to HKLM.
            Try
                If c = False Then
                    NotDriveListMachine.SetValue("NoDriveAutoRun", &HFF)
                    NotDriveListMachine.SetValue("NoDriveTypeAutoRun", &HFF)
                    NotDriveListUser.SetValue("NoDriveAutoRun", &HFF)
                    NotDriveListUser.SetValue("NoDriveTypeAutoRun", &HFF)
                Else
                    NotDriveListMachine.DeleteValue("NoDriveAutoRun")
                    NotDriveListMachine.DeleteValue("NoDriveTypeAutoRun")
                    NotDriveListUser.DeleteValue("NoDriveAutoRun")
                    NotDriveListUser.DeleteValue("NoDriveTypeAutoRun")
                End If
            Catch
                jLog("Error: " & Err.Description)
            End Try
            NotDriveListMachine.Close()
            NotDriveListUser.Close()
        Catch
            jLog("Registry access error: " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' RegisterWindowMessage returns the same nonzero id for the same string in every process, or 0
    ''' on failure.
    ''' </summary>
    Public Declare Auto Function RegisterWindowMessage Lib "user32.dll" _
    Alias "RegisterWindowMessage" (ByVal lpString As String) As UInteger
    Public MainWindowHook As New SubclassHWND
    ''' <summary>
    ''' Id of the registered "QueryCancelAutoPlay" message. It is 0 until StopAutorun succeeds, and
    ''' DoAction compares incoming messages with it.
    ''' </summary>
    Public QueryCancelAutoPlay As Integer = 0
    ''' <summary>
    ''' Adds or removes the "InfBlocker" value under HKLM Run, pointing at the executable in
    ''' App.Path; OnStart reads the same value back.
    ''' </summary>
    Public Sub AddToStart(ByVal c As Boolean) 'add or remove to the startup
        Try
            Dim Key As RegistryKey = Registry.LocalMachine.OpenSubKey( _
           "Software\microsoft\windows\currentversion\run\", True)
            Try
                If c = True Then
                    Key.SetValue("InfBlocker", App.Path & "\" & My.Application.Info.AssemblyName & ".exe")
                Else
                    Key.DeleteValue("InfBlocker")
                End If
            Catch
                jLog("Error Occured: " & Err.Description)
            End Try
            Key.Close()
        Catch
            jLog("Registry Access Error: " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Case-insensitive because GetExtension lowers the extension. Only the nine listed extensions
    ''' count, so "Setup.EXE" is True and "readme.txt" is False.
    ''' </summary>
    Public Function IsExecutable(ByVal path As String) As Boolean

        Dim uext As String = GetExtension(path)

        If uext = "exe" Then
            IsExecutable = True
        ElseIf uext = "scr" Then
            IsExecutable = True
        ElseIf uext = "pif" Then
            IsExecutable = True
        ElseIf uext = "cmd" Then
            IsExecutable = True
        ElseIf uext = "vmx" Then
            IsExecutable = True
        ElseIf uext = "com" Then
            IsExecutable = True
        ElseIf uext = "bat" Then
            IsExecutable = True
        ElseIf uext = "vbs" Then
            IsExecutable = True
        ElseIf uext = "cpl" Then
            IsExecutable = True
        Else
            IsExecutable = False
        End If

    End Function
    ''' <summary>
    ''' Matches exact attribute sums rather than testing the hidden bit alone, so only the listed
    ''' combinations count. Hidden plus Archive (2 + 32 = 34) is True, while a hidden path carrying
    ''' any bit outside these sums falls to Case Else. A missing path makes GetAttr throw, which
    ''' gives False.
    ''' </summary>
    Public Function HiddenData(ByVal path As String) As Boolean
        Dim intFileAttributes As Long
        Try
            intFileAttributes = GetAttr(path)
            Select Case intFileAttributes
                Case vbHidden
                    Return True
                Case vbArchive + vbHidden
                    Return True
                Case vbReadOnly + vbHidden
                    Return True
                Case vbSystem + vbHidden
                    Return True
                Case vbSystem + vbHidden + vbReadOnly
                    Return True
                Case vbArchive + vbSystem + vbHidden
                    Return True
                Case vbArchive + vbHidden + vbReadOnly
                    Return True
                Case vbArchive + vbSystem + vbHidden + vbReadOnly
                    Return True
                Case vbDirectory + vbHidden
                    Return True
                Case vbDirectory + vbHidden + vbReadOnly
                    Return True
                Case vbDirectory + vbSystem + vbHidden
                    Return True
                Case vbDirectory + vbSystem + vbHidden + vbReadOnly
                    Return True
                Case Else
                    Return False
            End Select
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a .lnk through the WScript.Shell COM object; CreateShortcut on an existing path
    ''' loads its stored target. The objects are late-bound, so member names are checked only at run
    ''' time.
    ''' </summary>
    Public Function FollowShortcut(ByVal iPath As String) As String
        Dim wsh, sc As Object
        jLog("Getting the target folder from shortcut....")

        wsh = CreateObject("WScript.Shell")
        sc = wsh.CreateShortcut(iPath)
        jLog("Target: " & sc.TargetPath.ToString)
        Return sc.TargetPath.ToString
    End Function

    ''' <summary>
    ''' Only the HKCU NoDriveTypeAutorun value is checked; an absent key counts as a first run, and
    ''' an absent value reads as "0" and so counts too.
    ''' </summary>
    Public Function FirstRun() As Boolean
        Dim NoDriveAutoRunUser As RegistryKey = Registry.CurrentUser.OpenSubKey( _
        "SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\Explorer", False)
        Dim valut As Object
        If NoDriveAutoRunUser Is Nothing Then Return True

        valut = NoDriveAutoRunUser.GetValue("NoDriveTypeAutorun", "0")
        NoDriveAutoRunUser.Close()
        ' 255 is the &HFF that AutoRun(False) writes, so once this program has disabled autorun
        ' the result is False.
        If valut <> 255 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Holds ipath open with FileShare.None and locks its first 100 bytes, so other processes
    ''' cannot open it while the stream lives. The stream goes into xLock at the drive's CharIndex
    ''' slot, and the root is recorded in xDrive under its letter, e.g. "E:\" under key "E". A
    ''' second call for the same letter before UnlockFile throws on the duplicate key after the
    ''' stream has already been stored.
    ''' </summary>
    Public Sub LockFile(ByVal ipath As String, ByVal index As Integer)
        xLock(index) = New IO.FileStream(ipath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
        xLock(index).Lock(0, 100)
        xDrive.Add(sLeft(ipath, 3), sLeft(ipath, 1))
        jLog(sLeft(ipath, 3) & " added on Locked Drives")
    End Sub
    ''' <summary>
    ''' Undoes LockFile. An unlock or close failure is only logged, but the xDrive entry is still
    ''' removed by letter; that Remove throws when the letter has no entry.
    ''' </summary>
    Public Sub UnlockFile(ByVal ipath As String, ByVal index As Integer)
        Try
            xLock(index).Unlock(0, 100)
            xLock(index).Close()
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
        xDrive.Remove(sLeft(ipath, 1))
        jLog(sLeft(ipath, 3) & " removed on Locked Drives")
    End Sub
    ''' <summary>
    ''' Called on device removal. For each recorded drive whose root no longer exists, it releases
    ''' both the autorun.inf lock and the target lock. The loop counts down because UnlockFile
    ''' removes the current entry, and counting down keeps the lower positions valid.
    ''' </summary>
    Public Sub CheckPlugDevices()
        jLog("Checking connected devices...")
        If xDrive.Count = 0 Then
            jLog("No Locked Devices found")
            Exit Sub
        End If
        Dim i As Integer, ocount As Long
        With xDrive
            ocount = .Count
            Try
                For i = ocount To 1 Step -1
                    If Not My.Computer.FileSystem.DirectoryExists(.Item(i).ToString) Then
                        UnlockFile(.Item(i).ToString, CharIndex(sLeft(.Item(i).ToString, 1)))
                        Try
                            ' A drive may have had no target locked, so a failure here is ignored.
                            UnlockBinFile(.Item(i).ToString, CharIndex(sLeft(.Item(i).ToString, 1)))
                        Catch ex As Exception

                        End Try

                    End If
                Next
            Catch

            End Try
        End With
        jLog("Checking Devices Completed!")
    End Sub
    ''' <summary>
    ''' One slot per drive letter, indexed by CharIndex (A = 1 through Z = 26); index 0 is where a
    ''' non-letter lands. xLock holds autorun.inf streams and BinFile holds the programs they name.
    ''' </summary>
    Public BinFile(27), xLock(27) As IO.FileStream
    ''' <summary>
    ''' xHidden gathers the hidden companion files that DuplicateFile finds, for UnhideFiles to
    ''' clear. xDrive lists the roots that currently have a locked autorun.inf, keyed by drive
    ''' letter.
    ''' </summary>
    Public xHidden As New Collection, xDrive As New Collection
    ''' <summary>
    ''' Same exclusive hold as LockFile, but for the program autorun.inf launches and without an
    ''' xDrive entry.
    ''' </summary>
    Public Sub LockBinFile(ByVal ipath As String, ByVal index As Integer)
        BinFile(index) = New IO.FileStream(ipath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
        BinFile(index).Lock(0, 100)
    End Sub
    ''' <summary>
    ''' Errors are swallowed, so an empty slot gives the caller no error.
    ''' </summary>
    Public Sub UnlockBinFile(ByVal ipath As String, ByVal index As Integer)
        Try
            BinFile(index).Unlock(0, 100)
            BinFile(index).Close()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Treats any failure to open read-write as locked, so a missing file, a read-only file or
    ''' denied access all return True, not only a handle held elsewhere.
    ''' </summary>
    Public Function IsFileLock(ByVal ipath As String) As Boolean
        Dim fs As IO.FileStream
        Try
            fs = New IO.FileStream(ipath, IO.FileMode.Open)
            fs.Close()
            Return False
        Catch
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Builds a fresh list of suspicious paths on the whole drive in several passes, each searching
    ''' all subfolders by pattern; the same file can be added by more than one pass. xHidden is
    ''' reset here because DuplicateFile refills it during the passes.
    ''' </summary>
    Public Function TabulateFiles(ByVal drive As String, Optional ByVal IncludeAutorun As Boolean = False) As Collection
        Dim Autorun As String, s1 As String, Bin As New Collection
        jLog("Scanning suspicious files...")
        Bin.Clear()
        jLog("FileList cleared")
        xHidden.Clear()
        jLog("HiddenList cleared")

        Try
            If IncludeAutorun Then
                ' Covers any autorun.* file. The .inf ones are listed together with the program
                ' they launch, and executable ones such as autorun.exe are listed directly.
                For Each workingFile In My.Computer.FileSystem.GetFiles(drive, FileIO.SearchOption.SearchAllSubDirectories, "autorun.*")
                    If GetExtension(workingFile) = "inf" Then
                        Bin.Add(workingFile)
                        ' LocateBinary cannot read the root autorun.inf that LookAutorun holds, so
                        ' that lock is dropped for the read and taken again afterwards.
                        If String.Compare(workingFile, drive & "autorun.inf", True) = 0 AndAlso IsFileLock(workingFile) Then
                            UnlockFile(workingFile, CharIndex(Left(drive, 1)))
                            Autorun = LocateBinary(workingFile)
                            LockFile(workingFile, CharIndex(Left(drive, 1)))
                        Else
                            Autorun = LocateBinary(workingFile)
                        End If
                        ' Only a target that exists as a file is listed.
                        If DataExists(Autorun) Then Bin.Add(Autorun)
                    ElseIf IsExecutable(workingFile) Then
                        Bin.Add(workingFile)
                    End If
                Next
            End If
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
        ' An .exe is flagged when it is hidden, when DuplicateFile matches, when a hidden file of
        ' the same name without ".exe" sits beside it, or when a folder of that name exists, as
        ' with "E:\Photos.exe" next to the folder "E:\Photos".
        For Each workingFile In My.Computer.FileSystem.GetFiles(drive, FileIO.SearchOption.SearchAllSubDirectories, "*.exe")
            If HiddenData(workingFile) Then
                Bin.Add(workingFile)
            ElseIf DuplicateFile(workingFile) Then
                Bin.Add(workingFile)
            ElseIf DataExists(sLeft(workingFile, workingFile.Length - 4)) Then
                If HiddenData(sLeft(workingFile, workingFile.Length - 4)) Then
                    Bin.Add(workingFile)
                End If
            ElseIf DirExists(sLeft(workingFile, workingFile.Length - 4)) Then
                Bin.Add(workingFile)
            End If
        Next
        ' Same tests for .com, .vbs, .cmd, .vmx and .pif, with three differences: there is no
        ' duplicate check, a same-named folder must itself be hidden, and a hidden "ntdetect.com"
        ' is left out.
        For Each workingFile In My.Computer.FileSystem.GetFiles(drive, FileIO.SearchOption.SearchAllSubDirectories, "*.com", "*.vbs", "*.cmd", "*.vmx", "*.pif")
            If HiddenData(workingFile) And LCase(GetFileName(workingFile)) <> "ntdetect.com" Then
                Bin.Add(workingFile)
            ElseIf DataExists(sLeft(workingFile, workingFile.Length - 4)) Then
                If HiddenData(sLeft(workingFile, workingFile.Length - 4)) Then
                    Bin.Add(workingFile)
                End If
            ElseIf DirExists(sLeft(workingFile, workingFile.Length - 4)) AndAlso HiddenData(sLeft(workingFile, workingFile.Length - 4)) Then
                Bin.Add(workingFile)
            End If
        Next
        ' Screensavers are flagged on weaker grounds: any same-named file or folder beside them
        ' counts, hidden or not.
        For Each workingFile In My.Computer.FileSystem.GetFiles(drive, FileIO.SearchOption.SearchAllSubDirectories, "*.scr")
            If HiddenData(workingFile) Then
                Bin.Add(workingFile)
            ElseIf DuplicateFile(workingFile) Then
                Bin.Add(workingFile)
            ElseIf DataExists(sLeft(workingFile, workingFile.Length - 4)) Then
                Bin.Add(workingFile)
            ElseIf DirExists(sLeft(workingFile, workingFile.Length - 4)) Then
                Bin.Add(workingFile)
            End If
        Next
        ' A shortcut is flagged when it sits beside a hidden same-named file or any same-named
        ' folder, when DuplicateFile matches, or when its target is an executable. A URL target is
        ' flagged unless its extension is "com".
        For Each workingFile In My.Computer.FileSystem.GetFiles(drive, FileIO.SearchOption.SearchAllSubDirectories, "*.lnk")
            If DataExists(sLeft(workingFile, workingFile.Length - 4)) Then
                If HiddenData(sLeft(workingFile, workingFile.Length - 4)) Then
                    Bin.Add(workingFile)
                End If
            ElseIf DirExists(sLeft(workingFile, workingFile.Length - 4)) Then
                Bin.Add(workingFile)
            ElseIf DuplicateFile(workingFile) Then
                Bin.Add(workingFile)
            Else
                s1 = FollowShortcut(workingFile)
                If Not IsURL(s1) Then
                    If IsExecutable(s1) Then Bin.Add(workingFile)
                Else
                    If LCase(GetExtension(s1)) <> "com" Then Bin.Add(workingFile)
                End If
            End If
        Next
        jLog("Suspicious files found: " & Bin.Count)
        jLog("Hidden files found: " & xHidden.Count)
        TabulateFiles = Bin
    End Function
    ''' <summary>
    ''' Applies cAction to each listed path, then does drive-wide clean-up. f(1) alone decides the
    ''' drive for the folder rename, the RECYCLER deletion and the balloon, so all entries are
    ''' expected to be full paths on one drive. An empty list returns at once, which also keeps f(1)
    ''' valid.
    ''' </summary>
    Public Sub FixFile(ByVal f As Collection)
        Dim i As Long
        If f.Count = 0 Then Exit Sub
        jLog("Fixing Affected Files...")
        Try
            For i = 1 To f.Count
                ' Each item has its own Try, so a failure on one path does not stop the rest.
                Try
                    If cAction = iAction.iDelete Then
                        ' A path still held by this program cannot be changed, so its lock is
                        ' released first. UnlockFile throws when xDrive has no entry for the
                        ' letter, and the Catch then releases that drive's BinFile slot instead.
                        If IsFileLock(f.Item(i).ToString) Then
                            Try
                                UnlockFile(f.Item(i).ToString, CharIndex(Left(f.Item(i).ToString, 1)))
                            Catch
                                UnlockBinFile(f.Item(i).ToString, CharIndex(Left(f.Item(i).ToString, 1)))
                            Finally

                            End Try
                        End If
                        SetAttr(f.Item(i).ToString, vbNormal)
                        Kill(f.Item(i).ToString)
                    ElseIf cAction = iAction.iFreeze Then
                        If IsFileLock(f.Item(i).ToString) Then
                            Try
                                UnlockFile(f.Item(i).ToString, CharIndex(Left(f.Item(i).ToString, 1)))
                            Catch
                                UnlockBinFile(f.Item(i).ToString, CharIndex(Left(f.Item(i).ToString, 1)))
                            Finally

                            End Try
                        End If
                        SetAttr(f.Item(i).ToString, vbNormal)
                        SwapExtension(f.Item(i).ToString)
                    End If
                    ' Strips the attributes of the same-named companion, such as the folder
                    ' "E:\Photos" behind "E:\Photos.exe"; a missing companion is ignored.
                    If cUnhide Then
                        Try
                            SetAttr(sLeft(f.Item(i).ToString, f.Item(i).ToString.Length - 4), vbNormal)
                        Catch

                        End Try
                    End If
                Catch

                End Try
            Next
        Catch

        End Try
        If cUnhide Then
            jLog("Unhiding Affected Files...")
            UnhideFiles()
        End If
        jLog("Fixing Extras...")
        Try
            ' A root folder named "_" is renamed to "FILES-" plus the first six characters of
            ' Immunity.CreateRandomSequence; a missing folder is ignored.
            My.Computer.FileSystem.RenameDirectory(Left(f(1).ToString, 1) & ":\_", "FILES-" & Left(Immunity.CreateRandomSequence, 6))
        Catch

        End Try
        Try
            ' RECYCLER on the flagged drive is removed with all its contents, bypassing the
            ' Recycle Bin.
            My.Computer.FileSystem.DeleteDirectory(Left(f(1).ToString, 1) & ":\RECYCLER", FileIO.DeleteDirectoryOption.DeleteAllContents, FileIO.RecycleOption.DeletePermanently)
        Catch

        End Try
        ' atf from the latest LookAutorun chooses the wording; Left(f(1), 3) gives the root, such
        ' as "E:\".
        If Not atf Then
            MsgBalloon("Files Blocked: " & f.Count & vbNewLine & "Drive Letter: " & Left(f(1).ToString, 3) & vbNewLine & "Drive Name: " & DriveName(Left(f(1).ToString, 3)), "Infection Blocked!", ToolTipIcon.Error)
        Else
            MsgBalloon("Autorun Virus File Blocked." & vbNewLine & vbNewLine & "Files Blocked: " & f.Count & vbNewLine & "Drive Letter: " & Left(f(1).ToString, 3) & vbNewLine & "Drive Name: " & DriveName(Left(f(1).ToString, 3)), "Infection Blocked!", ToolTipIcon.Error)
        End If
    End Sub
    ''' <summary>
    ''' Takes the first nonempty value of section "autorun" in the order open, shell, shell\open,
    ''' shell\open\command, shell\command\open, shell\verb\command, then anchors it to the file's
    ''' drive.
    ''' </summary>
    Public Function LocateBinary(ByVal ipath As String) As String
        Dim iniFile As INI, s As String, ss(6) As String
        On Error GoTo ext
        iniFile = New INI(ipath)
        ss(0) = iniFile.GetString("autorun", "open", "")
        s = ss(0)
        ss(1) = iniFile.GetString("autorun", "shell", "")
        If s = "" Then s = ss(1)
        ss(4) = iniFile.GetString("autorun", "shell\open", "")
        If s = "" Then s = ss(4)
        ss(5) = iniFile.GetString("autorun", "shell\open\command", "")
        If s = "" Then s = ss(5)
        ss(3) = iniFile.GetString("autorun", "shell\command\open", "")
        If s = "" Then s = ss(3)
        ss(2) = iniFile.GetString("autorun", "shell\verb\command", "")
        If s = "" Then s = ss(2)
        If s.Length = 0 Then Return ""
        ' A bare name becomes relative to the root, so "run.exe" gives "E:\run.exe". A value
        ' containing a backslash gets only the drive, so "\sys\run.exe" gives "E:\sys\run.exe".
        If InStr(s, "\") = 0 Then
            s = Left(ipath, 3) & s
        Else
            s = Left(ipath, 2) & s
        End If
        ' GetFullPath resolves "." and ".." segments, and a result outside the root is rejected.
        ' Any exception jumps to ext, so the caller gets "" for unreadable or unusable values.
        s = IO.Path.GetFullPath(s)
        If Not s.StartsWith(Left(ipath, 3), StringComparison.OrdinalIgnoreCase) Then Return ""
        Return s
ext:    Return ""
    End Function
    ''' <summary>
    ''' Searches the whole drive from its root for other files whose names start with the base name
    ''' of path. The first non-executable match decides: if hidden, it is stored in xHidden and the
    ''' result is True; if not hidden, the result is True only when path is a .lnk. With no deciding
    ''' match the function ends without Return and yields False.
    ''' </summary>
    Public Function DuplicateFile(ByVal path As String) As Boolean
        Dim baseName, root As String
        root = sLeft(path, 1) & ":\"
        jLog("Look for duplicated filenames...")
        ' Subtracting the extension length plus 1 drops ".exe" from "E:\docs\Report.exe", and
        ' GetFileName then leaves "Report".
        baseName = GetFileName(sLeft(path, path.Length - GetExtensionLength(path) - 1))
        For Each fi In My.Computer.FileSystem.GetFiles(root, FileIO.SearchOption.SearchAllSubDirectories, baseName & "*")
            If LCase(fi) <> LCase(path) Then
                If Not IsExecutable(fi) Then
                    If HiddenData(fi) Then
                        xHidden.Add(fi)
                        Return True
                    Else
                        If LCase(GetExtension(path)) = "lnk" Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                End If
            End If
        Next
        jLog("Hidden Files Found: " & xHidden.Count)
    End Function
    ''' <summary>
    ''' Resets the flags to automatic freezing, with unhide and immunity on and file logging off,
    ''' and writes each flag to Settings.cfg; cAction is stored as 2.
    ''' </summary>
    Public Sub LoadDefault()
        cAuto = True
        cUnhide = True
        cImmunity = True
        cAction = iAction.iFreeze
        wLog = False
        SaveSettings("auto", cAuto.ToString)
        SaveSettings("unhide", cUnhide.ToString)
        SaveSettings("immunity", cImmunity.ToString)
        SaveSettings("action", Val(cAction))
        SaveSettings("log", wLog.ToString)
    End Sub
    ''' <summary>
    ''' Each call opens Settings.cfg in App.Path afresh and writes Field under section "Common".
    ''' </summary>
    Public Sub SaveSettings(ByVal Field As String, ByVal Value As String)
        Dim iniFile As INI
        iniFile = New INI(App.Path & "\Settings.cfg")
        iniFile.WriteString("Common", Field, Value)
    End Sub
    ''' <summary>
    ''' Unknown fields read as "".
    ''' </summary>
    Public Function ReadSettings(ByVal Field As String)
        Dim iniFile As INI
        iniFile = New INI(App.Path & "\Settings.cfg")
        Return iniFile.GetString("Common", Field, "")
    End Function
    ''' <summary>
    ''' The stored "True"/"False" strings are lower-cased and converted to Boolean on assignment,
    ''' and action goes back through Val to its iAction number, so this expects values written
    ''' earlier by SaveSettings.
    ''' </summary>
    Public Sub ReadConfig()
        cAuto = ReadSettings("auto").ToString.ToLower
        cUnhide = ReadSettings("unhide").ToString.ToLower
        cImmunity = ReadSettings("immunity").ToString.ToLower
        cAction = Val(ReadSettings("action").ToString)
        wLog = ReadSettings("log").ToString.ToLower
    End Sub
    ''' <summary>
    ''' True when "://" appears anywhere. InStr gives 0 when it is absent, and comparing with False
    ''' tests exactly that 0.
    ''' </summary>
    Public Function IsURL(ByVal path As String) As Boolean
        Dim pos As Long
        pos = InStr(path, "://")
        If pos <> False Then IsURL = True
    End Function
    ''' <summary>
    ''' Clears the attributes of each companion DuplicateFile collected, ignoring per-file errors,
    ''' then empties the list.
    ''' </summary>
    Public Sub UnhideFiles()
        If cUnhide = False Then Exit Sub
        Dim ii As Long
        For ii = 0 To xHidden.Count
            Try
                SetAttr(xHidden.Item(ii).ToString, vbNormal)
            Catch

            End Try
        Next
        xHidden.Clear()
    End Sub
    ''' <summary>
    ''' Thin wrapper over Left; a length beyond the string returns the whole string.
    ''' </summary>
    Public Function sLeft(ByVal str As String, ByVal le As Long) As String
        Return Left(str, le)
    End Function
    ''' <summary>
    ''' Registers the shell's QueryCancelAutoPlay message id and stores it so DoAction can recognise
    ''' that message.
    ''' </summary>
    Public Sub StopAutorun()
        Try
            QueryCancelAutoPlay = RegisterWindowMessage("QueryCancelAutoPlay")
            If QueryCancelAutoPlay > 0 Then
                jLog("Autorun is now suppressed")
            End If
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Always writes to the console and, when wLog is on, appends the same timestamped line to
    ''' Activity.log.
    ''' </summary>
    Public Sub jLog(ByVal prompt As String)
        Console.WriteLine(Now & " " & prompt)
        If wLog Then WriteLog(Now & " " & prompt)
    End Sub
    Public Sub DisableMenu()
        frmmain.mnu.Enabled = False
        TrayClick = False
    End Sub
    Public Sub EnableMenu()
        frmmain.mnu.Enabled = True
        TrayClick = True
    End Sub
    ''' <summary>
    ''' Maps a drive letter to its slot in BinFile and xLock: "a" or "A" is 1, "e" is 5, "z" is 26.
    ''' An empty string, longer text or a non-letter gives 0.
    ''' </summary>
    Public Function CharIndex(ByVal a As String) As Integer
        If a.Length > 1 Then Return 0
        a = a.ToLower
        Select Case a
            Case "a"
                Return 1
            Case "b"
                Return 2
            Case "c"
                Return 3
            Case "d"
                Return 4
            Case "e"
                Return 5
            Case "f"
                Return 6
            Case "g"
                Return 7
            Case "h"
                Return 8
            Case "i"
                Return 9
            Case "j"
                Return 10
            Case "k"
                Return 11
            Case "l"
                Return 12
            Case "m"
                Return 13
            Case "n"
                Return 14
            Case "o"
                Return 15
            Case "p"
                Return 16
            Case "q"
                Return 17
            Case "r"
                Return 18
            Case "s"
                Return 19
            Case "t"
                Return 20
            Case "u"
                Return 21
            Case "v"
                Return 22
            Case "w"
                Return 23
            Case "x"
                Return 24
            Case "y"
                Return 25
            Case "z"
                Return 26
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' True when HKLM Run has a nonempty "InfBlocker" value; a missing key or any read error gives
    ''' False.
    ''' </summary>
    Public Function OnStart() As Boolean
        Dim AutoRunMachine As RegistryKey
        Dim valut As Object
        Try
            AutoRunMachine = Registry.LocalMachine.OpenSubKey( _
           "Software\microsoft\windows\currentversion\run\", False)

            valut = AutoRunMachine.GetValue("InfBlocker", "")
            AutoRunMachine.Close()
            If valut = "" Then
                Return False
            Else
                Return True
            End If
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reports AutoPlay as on only when all four policy values in HKLM and HKCU are missing or
    ''' zero; missing values read as 0 through Val. Any failure, including a missing key, gives
    ''' False.
    ''' </summary>
    Public Function AutoPlay() As Boolean
        Dim valup(4) As Long
        Dim NoDriveAutoRunMachine As RegistryKey, NoDriveAutoRunUser As RegistryKey
        Try
            NoDriveAutoRunMachine = Registry.LocalMachine.OpenSubKey( _
                "SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", False)
            NoDriveAutoRunUser = Registry.CurrentUser.OpenSubKey( _
           "SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", False)
            Try
                valup(0) = Val(NoDriveAutoRunMachine.GetValue("NoDriveAutoRun", ""))
                valup(1) = Val(NoDriveAutoRunMachine.GetValue("NoDriveTypeAutoRun", ""))
                valup(2) = Val(NoDriveAutoRunUser.GetValue("NoDriveAutoRun", ""))
                valup(3) = Val(NoDriveAutoRunUser.GetValue("NoDriveTypeAutoRun", ""))
                NoDriveAutoRunMachine.Close()
                NoDriveAutoRunUser.Close()
                If CBool(valup(0)) Or CBool(valup(1)) Or CBool(valup(2)) Or CBool(valup(3)) Then
                    Return False
                Else
                    Return True
                End If
            Catch

                Return False
            End Try
        Catch

            Return False
        End Try
    End Function
    ''' <summary>
    ''' Set by LookAutorun for the drive just scanned, and read afterwards by ScanData and FixFile
    ''' to word their balloons.
    ''' </summary>
    Public atf As Boolean
    ''' <summary>
    ''' Handles autorun.inf in the drive root. It locks the file and the program it names, then,
    ''' with cAuto on, deletes or renames both according to cAction and may immunize the drive. The
    ''' locks come first, so no other process can open the files between detection and action.
    ''' </summary>
    Public Sub LookAutorun(ByVal drive As String)
        Dim binp As String
        If DataExists(drive & "autorun.inf") And Not IsDir(drive & "autorun.inf") Then
            atf = True
            jLog("ALERT: autorun.inf found")
            jLog("Looking for assosciate files...")
            binp = LocateBinary(drive & "autorun.inf")
            If DataExists(binp) Then
                jLog("ASSOSCIATE FILE FOUND: " & binp)
                LockBinFile(binp, CharIndex(sLeft(drive, 1)))
                jLog(binp & " locked")
            Else
                jLog("ASSOSCIATE FILE NOT FOUND")
            End If
            LockFile(drive & "autorun.inf", CharIndex(sLeft(drive, 1)))
            jLog(drive & "autorun.inf locked")

            jLog("Automatic Action: " & cAuto)
            If cAuto Then
                If cAction = iAction.iDelete Then
                    jLog("Deleting autorun.inf...")
                    ' The exclusive stream must be closed before SetAttr, Kill or the rename can
                    ' touch the file.
                    UnlockFile(drive & "autorun.inf", CharIndex(sLeft(drive, 1)))
                    SetAttr(drive & "autorun.inf", vbNormal)
                    Kill(drive & "autorun.inf")
                    ' The named program may not exist, in which case only autorun.inf is handled.
                    If My.Computer.FileSystem.FileExists(binp) Then
                        jLog("Deleting assosciate files...")
                        UnlockBinFile(binp, CharIndex(sLeft(drive, 1)))
                        SetAttr(binp, vbNormal)
                        Kill(binp)
                    End If
                    jLog("Immunize Drive: " & cImmunity)
                    If cImmunity = True Then
                        jLog("Applying Vaccination for " & drive & "...")
                        Immunity.Immunize(drive)
                    End If
                ElseIf cAction = iAction.iFreeze Then
                    jLog("Freezing autorun.inf...")
                    UnlockFile(drive & "autorun.inf", CharIndex(sLeft(drive, 1)))
                    SetAttr(drive & "autorun.inf", vbNormal)
                    SwapExtension(drive & "autorun.inf")
                    If My.Computer.FileSystem.FileExists(binp) Then
                        jLog("Freezing assosciate files...")
                        UnlockBinFile(binp, CharIndex(sLeft(drive, 1)))
                        SetAttr(binp, vbNormal)
                        SwapExtension(binp)
                    End If
                    If cImmunity = True Then
                        jLog("Applying Vaccination for " & drive & "...")
                        Immunity.Immunize(drive)
                    End If
                End If
            End If
        Else
            atf = False
            jLog(drive & "autorun.inf not found")
        End If
    End Sub
    Public Function PictureToIcon(ByVal pic As Bitmap) As Icon
        Return System.Drawing.Icon.FromHandle(pic.GetHicon())
    End Function
    ''' <summary>
    ''' Starts the log over once it reaches 100000 bytes, then appends one line; FileMode.Append
    ''' creates the file when it is missing.
    ''' </summary>
    Public Sub WriteLog(ByVal d As String)
        Dim fo As IO.FileInfo
        If DataExists(App.Path & "\Activity.log") Then
            fo = My.Computer.FileSystem.GetFileInfo(App.Path & "\Activity.log")
            If fo.Length >= 100000 Then
                Kill(App.Path & "\Activity.log")
            End If
        End If
        Dim fs As New IO.FileStream(App.Path & "\Activity.log", IO.FileMode.Append)
        Dim w As New IO.StreamWriter(fs)
        Try
            w.WriteLine(d)
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
        w.Close()
    End Sub
    Public Sub SetIcon(ByRef d As Form)
        d.Icon = frmmain.Icon
    End Sub
    Public oReg As Object
    ''' <summary>
    ''' Checks whether the current user is in the local "Administrators" role; several registry
    ''' writes here target HKLM.
    ''' </summary>
    Function IsAdmin() As Boolean
        Return My.User.IsInRole("Administrators")
    End Function
#Region "RegValues"
    ''' <summary>
    ''' Shared registry paths and scratch values for the USB storage helpers; Regkey and RegKey2 are
    ''' reused across calls.
    ''' </summary>
    Dim Regpath As String = "System\CurrentControlSet\Services\USBSTOR"
    Dim ReadAndWriteRegPath2 As String = "System\CurrentControlSet\Control"
    Dim ReadAndWriteRegPath As String = "System\CurrentControlSet\Control\StorageDevicePolicies"
    Dim rValue As Integer, rsvalue As Integer
    Dim Regkey As RegistryKey, RegKey2 As RegistryKey
    Dim Gvalue As Integer
    Dim tvalue As Integer
#End Region
    ''' <summary>
    ''' Reads the USBSTOR service Start value: 4 gives False, while 3 or any other value gives True.
    ''' </summary>
    Function MassStorageEnabled() As Boolean
        Regkey = Registry.LocalMachine.OpenSubKey(Regpath, False)
        Gvalue = Regkey.GetValue("Start")
        Try
            If Gvalue = 3 Then
                Return True
            ElseIf Gvalue = 4 Then
                Return False
            Else
                Return True
            End If
        Catch
            Return True
        End Try
    End Function

    ''' <summary>
    ''' A WriteProtect value of 1 under StorageDevicePolicies gives True; 0, a missing value, any
    ''' other value or an error gives False.
    ''' </summary>
    Function MassStorageReadOnly() As Boolean
        RegKey2 = Registry.LocalMachine.OpenSubKey(ReadAndWriteRegPath, False)
        Try
            tvalue = RegKey2.GetValue("WriteProtect")
            If tvalue = 1 Then
                Return True
            ElseIf tvalue = 0 Then
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the USBSTOR Start value, 4 to block USB storage and 3 to allow it; MassStorageEnabled
    ''' reads it back.
    ''' </summary>
    Public Sub EnableUSB(ByVal s As Boolean)
        If s = False Then
            rValue = 4
        Else
            rValue = 3
        End If
        Try
            Regkey = Registry.LocalMachine.OpenSubKey(Regpath, True)
            Regkey.SetValue("Start", rValue)
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' CreateSubKey makes StorageDevicePolicies if it is absent, then WriteProtect is set to 1 for
    ''' read-only or 0 for writable. Both steps need write access to HKLM.
    ''' </summary>
    Public Sub ReadOnlyUSB(ByVal s As Boolean)
        If s = False Then
            rsvalue = 0
        Else
            rsvalue = 1
        End If
        Try
            RegKey2 = Registry.LocalMachine.OpenSubKey(ReadAndWriteRegPath2, True)
            RegKey2.CreateSubKey("StorageDevicePolicies")
            RegKey2 = Registry.LocalMachine.OpenSubKey(ReadAndWriteRegPath, True)
            RegKey2.SetValue("WriteProtect", rsvalue)
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
    End Sub
End Module
