' Immunizes a drive root by replacing any Autorun.inf file there with a folder of that name, so no
' file of that name can sit beside it. Immunize fills the folder with a readme, a random SIG.FRZ
' and a DNA_Dir subfolder before hiding it. CancelImmunization checks the length of SIG.FRZ and
' asks the user when that check fails. It then calls DeleteImmunity, which takes the parts down in
' reverse.
Imports InfBlocker.Module1
#Disable Warning CC0072 ' Avoid unused local variables
Module Immunity
#Enable Warning CC0072 ' Avoid unused local variables
    Dim i As Integer
    Public ImmunizedFolderName As String
    Function Immunize(ByVal Dl As String) As Boolean
        ' Keeps the first three characters, so "E:\Data" becomes "E:\" and Fi becomes
        ' "E:\Autorun.inf"; callers must pass a path beginning with a drive root.
        Dl = Left(Dl, 3)
        If CheckForImmunity(Dl) = True Then
            Exit Function

        End If
        Dim Fi As String
        Fi = Dl & "Autorun.inf"

        ' The attributes are reset first because read-only blocks deletion, and the file must be
        ' gone before a folder with the same name can be made.
        If DataExists(Fi) = True And IsDir(Fi) = False Then
            SetAttr(Fi, vbNormal)
            My.Computer.FileSystem.DeleteFile(Fi)
        End If

        MkDir(Fi)


        MakeReadMe(Fi)
        MakeSequence(Fi)
        MkDir(Fi & "\DNA_Dir")
        SetAttr(Fi, vbHidden + vbReadOnly + vbSystem)

        Immunize = True

    End Function
    Function CancelImmunization(ByVal Dl As String) As Boolean
        Dl = Left(Dl, 3)
        Dim Fi, result As String
        Dim SigFile As Boolean
        Fi = Dl & "autorun.inf\SIG.frz"
        ' A missing SIG.FRZ, or one that is not 13 characters long, counts as modified; answering
        ' No leaves the result False.
        SigFile = ValidSigFile(Fi)
        If SigFile = False Then
            result = MsgBox("The SIG file has been modified." + vbCrLf + "InfBlocker may not be able to DE-Immunize it" + vbCrLf + "Do you still want to give a try?" + vbCrLf + "Success isn't guranteed", vbQuestion + MsgBoxStyle.YesNo)
            If result = MsgBoxResult.Yes Then
                CancelImmunization = DeleteImmunity(Dl)
            End If
            Exit Function
        End If
        CancelImmunization = DeleteImmunity(Dl)

    End Function

    Function CheckForImmunity(ByVal DLetter As String) As Boolean
        Dim Fil As String
        DLetter = Left(DLetter, 3)
        Fil = DLetter & "autorun.inf"
        If DataExists(Fil) = True And IsDir(Fil) = True Then
            CheckForImmunity = True
        ElseIf DataExists(Fil & "\sig.frz") Then
            CheckForImmunity = True
        End If
    End Function
    Sub MakeSequence(ByVal FN As String)
        Dim Sig As String
        Sig = CreateRandomSequence()
        ' Append is False, so an older signature is overwritten.
        My.Computer.FileSystem.WriteAllText(FN & "\SIG.FRZ", Sig, False)
        SetAttr(FN & "\sig.frz", vbHidden + vbReadOnly + vbSystem)
    End Sub
    Function CreateRandomSequence() As String
        Dim Alphabet(6) As String, Ch1 As Long, Ch2 As Long, Ch3 As Long, Ch4 As Long, Part5 As Long
        Alphabet(0) = "A"
        Alphabet(1) = "B"
        Alphabet(2) = "C"
        Alphabet(3) = "D"
        Alphabet(4) = "E"
        Alphabet(5) = "F"
        Randomize()
        ' Each Int(Rnd() * 6) gives 0 to 5, so Alphabet slot 6 is never used. For example, 2, 0,
        ' 5, 4 and 12345 give "CAFE-00012345", which is always 13 characters, the length
        ' ValidSigFile expects.
        Ch1 = (Int(Rnd() * 6))
        Ch2 = (Int(Rnd() * 6))
        Ch3 = (Int(Rnd() * 6))
        Ch4 = (Int(Rnd() * 6))
        Part5 = (Int(Rnd() * 100000000))
        CreateRandomSequence = Alphabet(Ch1) & Alphabet(Ch2) & Alphabet(Ch3) & Alphabet(Ch4) & "-" & Format(Part5, "00000000")
    End Function
    Function ValidSigFile(ByVal path As String) As Boolean

        Dim SigCode As String
        If DataExists(path) = False Then
            ValidSigFile = False
            Exit Function
        End If
        SigCode = My.Computer.FileSystem.ReadAllText(path)
        ' Only the length is checked, not the content, so any 13-character text passes.
        If Len(SigCode) = 13 Then
            ValidSigFile = True
        Else
            ValidSigFile = False
        End If
    End Function
    Sub MakeReadMe(ByVal FN As String)
        Dim Str As String
        'readme.txt file
        Str = "This Immunized folder has been created By InfBlocker " & My.Application.Info.Version.ToString & " " & vbCrLf & "This can only be removed by same program." & vbCrLf & "CAUTION!!! Don't Remove SIG.frz File!!!!!!!"

        My.Computer.FileSystem.WriteAllText(FN & "\InfBlocker_Readme.txt", Str, False)
    End Sub
    Function DeleteImmunity(ByVal Dl As String) As Boolean
        ' Any failure jumps to ernn and returns False; parts removed before the failure stay
        ' removed.
        On Error GoTo ernn
        Dim fo As String
        Dl = Left(Dl, 3)
        fo = Dl & "autorun.inf"
        ' RmDir removes only empty folders, so DNA_Dir and both files are removed before the
        ' Autorun.inf folder itself.
        SetAttr(fo & "\DNA_Dir", vbNormal)
        RmDir(fo & "\DNA_Dir")
        If DataExists(fo & "\InfBlocker_readme.txt") = True Then
            SetAttr(fo & "\InfBlocker_readme.txt", vbNormal)
            My.Computer.FileSystem.DeleteFile(fo & "\InfBlocker_readme.txt")
        End If
        If DataExists(fo & "\Sig.frz") = True Then
            SetAttr(fo & "\Sig.frz", vbNormal)
            My.Computer.FileSystem.DeleteFile(fo & "\sig.frz")
        End If
        SetAttr(fo, vbNormal)
        RmDir(fo)
        Return True
ernn:
        Console.WriteLine("Error Occured: " & Err.Description)

        Return False

    End Function
End Module
