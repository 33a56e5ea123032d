''' <summary>
''' Helpers that split Windows path strings into file name, stem, extension and parent folder name
''' by searching backwards for the last backslash or dot, turn positive Longs into binary or octal
''' digit strings, and test parity from the lowest bit, beside declarations of Windows path API
''' entry points. The functions share no state and need no call order; when nothing matches, some
''' return Nothing rather than an empty string.
''' </summary>
Module Module1

    Private Const MAX_PATH As Long = 260
    Private Const FILE_ATTRIBUTE_DIRECTORY As Long = &H10
    Private Const FILE_ATTRIBUTE_NORMAL As Long = &H80
    Private Declare Function WNetGetConnection Lib "mpr.dll" Alias _
   "WNetGetConnectionA" (ByVal lpszLocalName As String, _
   ByVal lpszRemoteName As String, ByVal cbRemoteName As Long) As Long
    Private Declare Function PathRelativePathTo Lib "shlwapi.dll" Alias _
   "PathRelativePathToA" (ByVal pszPath As String, _
                          ByVal pszFrom As String, _
                          ByVal dwAttrFrom As Long, _
                          ByVal pszTo As String, _
                          ByVal dwAttrTo As Long) As Long
    Private Declare Function PathIsRelative Lib "shlwapi.dll" Alias "PathIsRelativeA" _
   (ByVal pszPath As String) As Long
    Private Declare Function PathCanonicalize Lib "shlwapi.dll" Alias _
  "PathCanonicalizeA" (ByVal pszBuf As String, _
                       ByVal pszPath As String) As Long

    Public Function GetFileName(ByVal LongFileName As String, ByVal RemoveExtention As Boolean) As String
        GetFileName = LongFileName 'un chmip complet et on coupe !
        Dim Longueur As Long
        ' Only "\" counts as a separator here; with none, InStrRev gives 0 and Mid keeps the whole
        ' string.
        Longueur = InStrRev(LongFileName, "\", , vbBinaryCompare)
        GetFileName = Mid(LongFileName, Longueur + 1)
        If RemoveExtention Then
            ' A dot at position 1, as in ".ini", gives 0 and is kept, so such names are not
            ' emptied.
            Longueur = InStrRev(GetFileName, ".", , vbBinaryCompare) - 1
            If Longueur > 0 Then GetFileName = Left(GetFileName, Longueur)
        End If
    End Function

    Public Function GetDossier(ByVal LongFileName As String, ByVal RemoveExtention As Boolean) As String
        GetDossier = LongFileName
        If RemoveExtention Then
            Dim Longueur As Long
            Longueur = InStrRev(GetDossier, ".", , vbBinaryCompare) - 1
            ' Only a dot in the file name, after the last \ or /, starts an extension.
            If Longueur > Math.Max(InStrRev(GetDossier, "\"), InStrRev(GetDossier, "/")) Then GetDossier = Left(GetDossier, Longueur)
        End If
    End Function

    ''' <summary>
    ''' Cuts from the last dot anywhere in the string, even inside a folder name, so "file.3" gives
    ''' "file" and a string without a dot comes back unchanged.
    ''' </summary>
    Function VirerNumero(ByVal LongFileName As String) As String
        VirerNumero = LongFileName
        Dim Longueur As Long
        Longueur = InStrRev(VirerNumero, ".", , vbBinaryCompare) - 1
        If Longueur > 0 Then VirerNumero = Left(VirerNumero, Longueur)
    End Function

    Public Function GetFileExtention(ByVal sFileName As String, ByVal WithDot As Boolean) As String
        Dim iExtPos As Long
        iExtPos = InStrRev(sFileName, ".")
        ' With no dot in the file name, this returns Nothing. Otherwise "a.txt" gives ".txt", or
        ' "txt" without the dot.
        If iExtPos > Math.Max(InStrRev(sFileName, "\"), InStrRev(sFileName, "/")) Then GetFileExtention = Mid(sFileName, iExtPos + IIf(WithDot, 0, 1))
    End Function

    ''' <summary>
    ''' Returns only the name of the immediate parent folder: "C:\a\b\f.txt" has its last "\" at 7,
    ''' so LongueurDossier is 6, the earlier "\" is at 5, Longueur is 6, and Mid takes one
    ''' character, "b".
    ''' </summary>
    Public Function GetFileFolder(ByVal LongFileName As String, ByVal PathSeparator As Boolean) As String
        Dim Longueur As Long
        Dim LongueurDossier As Long
        LongueurDossier = InStrRev(LongFileName, "\", , vbBinaryCompare) - 1
        ' With no "\", or one only at position 1, nothing is assigned and the result is Nothing; a
        ' single "\" as in "C:\f.txt" gives "C:".
        If LongueurDossier > 0 Then
            Longueur = InStrRev(LongFileName, "\", LongueurDossier, vbBinaryCompare) + 1
            GetFileFolder = Mid(LongFileName, Longueur, LongueurDossier - Longueur + 1) & IIf(PathSeparator, "\", "")
        End If
    End Function

    ''' <summary>
    ''' Builds digits by repeated halving, putting each remainder in front: 6 gives 0, then 1, then
    ''' 1, so "110"; zero or a negative value skips the loop and returns Nothing.
    ''' </summary>
    Public Function conv_dec_bin(ByVal dec As Long) As String
        Dim quotient As Long
        Do While dec > 0
            quotient = Int(dec / 2)
            conv_dec_bin = dec - quotient * 2 & conv_dec_bin
            dec = quotient
        Loop
    End Function

    ''' <summary>
    ''' Same scheme with base 8: 10 gives remainder 2 then 1, so "12".
    ''' </summary>
    Public Function conv_dec_oct(ByVal dec As Long) As String
        Dim quotient As Long
        Do While dec > 0
            quotient = Int(dec / 8)
            conv_dec_oct = dec - quotient * 8 & conv_dec_oct
            dec = quotient
        Loop
    End Function

    Public Function pair(ByVal Number As Long) As Boolean
        pair = True
        ' The low-bit test also treats negative Longs correctly, since -3 has its lowest bit set.
        If (Number And &H1) = &H1 Then
            pair = False
        End If
    End Function

    Public Function impair(ByVal Number As Long) As Boolean
        ' Any non-zero result counts as True; even numbers leave the default False.
        If (Number And &H1) Then
            impair = True
        End If
    End Function

End Module
