' Checks a HASP USB key for a program or module license, validates the per-feature data kept in
' the key's main memory, and can rewrite that data to upgrade or disable a key. LogIntoUSBKey
' drives the check: it logs into the feature, reads the key ID and key type from the session XML,
' verifies header bytes and an ID checksum, compares the stored version with the running one,
' calls AutoUpgradeKey when the key is older, and matches an encrypted profile through
' DecryptUSBKeyMemory. A successful full check keeps the logged-in Hasp object and the key ID in
' module fields, so later calls can reuse them and LogOutFromUSBKey can release them. Each feature
' owns a 16-byte slot in main memory located by GetMemoryOffsetFromApp. The encrypted ID tables in
' the AutoUpdateCodes routines and InvalidKeyList decide which keys may be upgraded and which must
' be wiped, and ShowUSBKeyDiag repeats the main steps one by one to build a readable report.
Imports AKSHASP

Module USBKey_Mod

#Region "Variables"

    ''' <summary>
    ''' Key ID (the haspid read from the session XML) saved by a CheckType 0 call for the
    ''' main-program features. Calls with other check types compare the key they reach against it,
    ''' except CheckType 2. A saved value of 0 turns that comparison off, because the mismatch test
    ''' also requires the saved ID to be greater than 0.
    ''' </summary>
    Private USBKeyID As Integer
    ''' <summary>
    ''' Saved key ID for the two GSC module numbers. It is reset and filled by LogIntoUSBKey in the
    ''' same way as USBKeyID.
    ''' </summary>
    Private USBKeyIDGST As Integer
    ''' <summary>
    ''' Saved key ID for the two XTS module numbers, under the same rules as USBKeyID.
    ''' </summary>
    Private USBKeyIDXTS As Integer
    ''' <summary>
    ''' Saved key ID shared by aftHASPProdNumFthSSL and aftHASPProdNumImpSSL.
    ''' </summary>
    Private USBKeyIDSSL As Integer
    ''' <summary>
    ''' Saved key ID shared by aftHASPProdNumXtrPFA and aftHASPProdNumImpPFA.
    ''' </summary>
    Private USBKeyIDPFA As Integer
    ''' <summary>
    ''' Saved key ID for the two APS module numbers.
    ''' </summary>
    Private USBKeyIDAPS As Integer
    ''' <summary>
    ''' Saved key ID for the two ANS module numbers.
    ''' </summary>
    Private USBKeyIDANS As Integer
    ''' <summary>
    ''' Saved key ID for aftHASPProdNumChempakData alone.
    ''' </summary>
    Private USBKeyIDCPData As Integer

    ''' <summary>
    ''' Application object that LogIntoUSBKey and ShowUSBKeyDiag create on each run and that
    ''' CheckForKeyInUse builds its own feature from. LogIntoUSBKey sets it back to Nothing when it
    ''' finishes, so CheckForKeyInUse needs one of these two routines to have set it first.
    ''' DecryptUSBKeyMemory uses a local object of the same name and leaves this field alone.
    ''' </summary>
    Private haspApp As AKSHASP.HaspApplication
    ''' <summary>
    ''' Session kept after a successful CheckType 0 check of aftHASPProdNumFathom. LogIntoUSBKey
    ''' reuses it for check types other than 0 and 2, and LogOutFromUSBKey logs it out if it is not
    ''' Nothing.
    ''' </summary>
    Private haspKeyProduct As AKSHASP.Hasp
    ''' <summary>
    ''' The module sessions below follow the same rule as haspKeyProduct. LogIntoUSBKey stores and
    ''' reuses only the Fth-prefixed module numbers and aftHASPProdNumChempakData in these fields.
    ''' </summary>
    Private haspKeyGSC As AKSHASP.Hasp
    Private haspKeyXTS As AKSHASP.Hasp
    Private haspKeySSL As AKSHASP.Hasp
    Private haspKeyPFA As AKSHASP.Hasp
    Private haspKeyAPS As AKSHASP.Hasp
    Private haspKeyANS As AKSHASP.Hasp
    Private haspKeyChempakData As AKSHASP.Hasp

    ''' <summary>
    ''' Feature numbers used in three ways. LogIntoUSBKey passes the value to FromProgNumFeature,
    ''' CheckForKeyInUse finds the feature's license byte at (value - 1) * 4, and
    ''' GetMemoryOffsetFromApp maps the value to a main-memory slot. Changing a value therefore
    ''' changes where every existing key is read. Main programs and single products use numbers
    ''' below 50, and the module numbers fall in 50-56, 60-66 and 73-74.
    ''' </summary>
    Friend Enum aftHASPProdNumEnum
        aftHASPProdNumFathom = 1
        aftHASPProdNumFathomStudent = 2
        aftHASPProdNumArrow = 6
        aftHASPProdNumImpulse = 9
        aftHASPProdNumMercury = 11
        aftHASPProdNumTitan = 16
        aftHASPProdNumXStream = 20
        aftHASPProdNumPulsePak = 21
        aftHASPProdNumXtrPFA = 40

        aftHASPProdNumFthCST = 50
        aftHASPProdNumFthGSC = 51
        aftHASPProdNumFthXTS = 52
        aftHASPProdNumFthSSL = 53
        aftHASPProdNumFthNSL = 54
        aftHASPProdNumFthAPS = 55
        aftHASPProdNumFthANS = 56

        aftHASPProdNumAroCST = 60
        aftHASPProdNumAroGSC = 61
        aftHASPProdNumAroXTS = 62
        aftHASPProdNumAroAPS = 65
        aftHASPProdNumAroANS = 66

        aftHASPProdNumImpSSL = 73
        aftHASPProdNumImpPFA = 74

        aftHASPProdNumChempakData = 10
        aftHASPProdNumCPViewer = 12
        aftHASPProdNumCPAddin = 13

        aftHASPProdNumSteamCalc = 8
        aftHASPProdNumEUS = 7
    End Enum

    ''' <summary>
    ''' Vendor credential passed to every Login call in this module: in CheckForKeyInUse,
    ''' LogIntoUSBKey and ShowUSBKeyDiag.
    ''' </summary>
    Private ReadOnly Property vendorCode As String
        Get
            Return "<HASP_VENDOR_CODE>"
        End Get
    End Property

#End Region

#Region "Functions and Subroutines"

    ''' <summary>
    ''' Reads how a feature is recorded on the key without checking that feature out. It logs in
    ''' through program-number feature 0 with the session-only option, reads five bytes of the
    ''' feature's main-memory slot to build AppVersionString, then reads one byte of the license
    ''' file to get the licensed user count. ErrFlag names the first failing step: 1 login, 2 main
    ''' memory unavailable, 3 file size, 4 a slot byte, 5 license file unavailable, 6 the license
    ''' byte. A value of 0 means every read succeeded. AppNumUsersString is only assigned after the
    ''' slot bytes have been read.
    ''' </summary>
    Private Sub CheckForKeyInUse(ByRef FeatureNum As aftHASPProdNumEnum,
                                 ByRef AppVersionString As String, ByRef AppFeatureString As String,
                                 ByRef AppNumUsersString As String, ByRef ErrFlag As Integer)

        ' Both outputs are cleared first, so an early exit leaves an empty version string next to
        ' the code of the step that failed.
        ErrFlag = 0
        AppVersionString = ""

        Dim haspKey As AKSHASP.Hasp
        Dim haspFileKey As AKSHASP.HaspFile
        Dim haspData As AKSHASP.HaspData
        Dim haspFeature As AKSHASP.HaspFeature
        Dim SetOK As Boolean
        Dim Status As Integer
        Dim FeatureString As String

        'Log into the key
        haspFeature = haspApp.FromProgNumFeature(0)
        ' The result of SetOptions is stored but never tested; only the Login status below decides
        ' whether the key is usable.
        SetOK = haspFeature.SetOptions(HaspOptions.HASP_SESSION_ONLY, 0)
        haspKey = haspApp.Hasp(haspFeature)
        ' A non-zero login status ends the method with ErrFlag 1 and leaves AppNumUsersString as
        ' the caller passed it.
        Status = haspKey.Login(vendorCode)
        If Status <> 0 Then
            ErrFlag = 1
        Else
            'Get the main memory
            haspFileKey = haspKey.GetFile(HaspFileID.HASPFILEID_MAIN)
            ' The file object is tested through IsLoggedIn rather than compared with Nothing; a
            ' false value gives ErrFlag 2.
            If Not haspFileKey.IsLoggedIn Then
                ErrFlag = 2
            Else
                ' The size is only used as a status probe. A non-zero status stops the method
                ' before any slot byte is read.
                haspData = haspFileKey.FileSize()
                If haspData.Status <> 0 Then
                    ErrFlag = 3
                Else
                    Dim StartLoc As Integer
                    ' Start of the feature's 16-byte slot. Bytes 0..2 hold the version characters,
                    ' which AutoUpgradeKey writes.
                    StartLoc = GetMemoryOffsetFromApp(FeatureNum)

                    AppVersionString = ""
                    FeatureString = ""
                    Dim AppNumberCalc As Integer
                    For i As Integer = 1 To 5
                        ' Each read is positioned at byte index times the byte type size reported
                        ' by the file object, the same addressing used throughout this module.
                        haspFileKey.FilePos = (StartLoc + i - 1) * haspFileKey.TypeSize(HaspFileType.HaspFileTypeByte)
                        haspData = haspFileKey.ReadByte
                        ' A failed read ends the loop with ErrFlag 4 and keeps whatever version
                        ' text was built so far, so a partial string such as "5." can be returned
                        ' alongside the error.
                        If haspData.Status <> 0 Then
                            ErrFlag = 4
                            Exit For
                        Else
                            ' The first three bytes are character codes of the version digits.
                            ' Example: bytes '0','5','2' give "5.2", because the leading 0 is
                            ' dropped and a dot is added after the second byte; bytes '1','2','0'
                            ' give "12.0". A third byte of value 0, as in a never-written slot,
                            ' clears the whole string, so the caller sees no version.
                            If i <= 3 Then
                                FeatureString = FeatureString & Convert.ToChar(haspData.Long)
                                ' AFTtoAsc supplies the character code of "0" to compare with the
                                ' raw byte, so only a zero digit in the first position is skipped
                                ' and a zero in later positions is kept.
                                If i = 1 And haspData.Integer = AFTtoAsc("0") Then
                                    'Don't add a leading 0
                                Else
                                    AppVersionString = AppVersionString & Convert.ToChar(haspData.Long)
                                End If
                                If i = 2 Then AppVersionString = AppVersionString & "."
                                If i = 3 And haspData.Long = 0 Then
                                    AppVersionString = ""
                                End If
                            ElseIf i = 4 Or i = 5 Then
                                If i = 4 Then
                                    If haspData.Long = 0 Then
                                        AppNumberCalc = 0
                                    Else
                                        AppNumberCalc = Int(CommonStrings.ToSTR(haspData.Long)) * 10
                                    End If
                                Else
                                    If haspData.Long = 0 Then
                                        AppNumberCalc = 0
                                    Else
                                        AppNumberCalc = AppNumberCalc + Int(CommonStrings.ToSTR(haspData.Long))
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' The license count is fetched only when all five slot bytes were read without
                    ' error.
                    If ErrFlag = 0 Then
                        'Get the num network users
                        AppNumUsersString = "unknown"
                        ' License bytes are four apart per feature number, counting from feature 1
                        ' at byte 0. For feature 51 the byte read is (51 - 1) * 4 = 200.
                        StartLoc = (FeatureNum - 1) * 4
                        ' The license file is opened through the same logged-in session as main
                        ' memory; if it is unavailable, AppNumUsersString keeps the "unknown"
                        ' placeholder and ErrFlag becomes 5.
                        haspFileKey = haspKey.GetFile(HaspFileID.HASPFILEID_LICENSE)
                        If Not haspFileKey.IsLoggedIn Then
                            ErrFlag = 5
                        Else
                            haspFileKey.FilePos = (StartLoc) * haspFileKey.TypeSize(HaspFileType.HaspFileTypeByte)
                            haspData = haspFileKey.ReadByte
                            If haspData.Status <> 0 Then
                                ErrFlag = 6
                            Else
                                ' Only counts 1 through 254 are passed on. A byte of 0 or 255 is
                                ' reported as "0", and 255 is the value CheckForInvalidKey writes
                                ' into every license byte.
                                If haspData.Long > 254 Or haspData.Long < 1 Then
                                    AppNumUsersString = CommonStrings.ToSTR(0)
                                Else
                                    AppNumUsersString = CommonStrings.ToSTR(haspData.Long)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        haspKey = Nothing
        haspFileKey = Nothing
        haspData = Nothing

        haspFeature = Nothing

    End Sub


#Region "AutoUpgrade"

    ''' <summary>
    ''' Decides whether a key ID may be upgraded automatically for the main-program and
    ''' single-product features, and fills ByteArray with the six bytes AutoUpgradeKey writes into
    ''' the slot. Each table index pairs two encrypted strings: KeyEncrypt(i) decrypts with key 1 to
    ''' the ID text, and KeyDecrypt(i) decrypts with key 2 to a checksum. An entry counts only when
    ''' GetCRCValue of the ID text equals that checksum, and KeyIDFound becomes True at the first
    ''' counted entry whose ID equals CheckKeyID. ByteArray needs at least six elements.
    ''' </summary>
    Private Sub AutoUpdateCodesForApp(ByRef CheckKeyID As Integer, ByRef KeyIDFound As Boolean,
                                      ByRef ByteArray() As Byte)
        ' Cleared first, so a table with no counted match, or one whose entries all throw, reports
        ' False.
        KeyIDFound = False

        Dim NumKeyIDs As Integer = 0

        'Must have NumKeyIDs + 1 entries in KeyEncrypt and KeyDecrypt()
        NumKeyIDs = 235

        ' An array declared with upper bound NumKeyIDs has NumKeyIDs + 1 slots. Index 0 stays
        ' empty because the loop starts at 1, and any pair stored above NumKeyIDs is never
        ' examined.
        Dim KeyEncrypt(NumKeyIDs) As String
        Dim KeyDecrypt(NumKeyIDs) As String

        ' Pairs share an index: add or remove both halves together and keep NumKeyIDs equal to the
        ' highest index used.
        KeyEncrypt(1) = "0776E34A3A3A2913 C"
        KeyDecrypt(1) = "241A38 051E17BC2BC87D5"
        KeyEncrypt(2) = "E35BC8ACA381EE51C0"
        KeyDecrypt(2) = "DD40182130 D2C32223C1F33"
        KeyEncrypt(3) = "1F1E141C15101E1E16"
        KeyDecrypt(3) = "EF56E37ACD61F840391925"
        KeyEncrypt(4) = "AD9180EE58D956C7B2"
        KeyDecrypt(4) = "F154EF4EE77BDE75E572C4"
        KeyEncrypt(5) = "413A2F3323 918 371"
        KeyDecrypt(5) = "958DABB281D761F460FE5D"
        KeyEncrypt(6) = "2912 F1F141C15 470"
        KeyDecrypt(6) = "5234 C2A39 D2B362634 95E"
        KeyEncrypt(7) = "F664D85AC8AEB9A196"
        KeyDecrypt(7) = "9581DF7AC99EB984F342"
        KeyEncrypt(8) = "A09A969D939F8C8F80"
        KeyDecrypt(8) = "16 850E67ECB94A597A2B9"
        KeyEncrypt(9) = "E850C3A39B87E559CC"
        KeyDecrypt(9) = "9D81DB61F1471526102D A25"
        KeyEncrypt(10) = "1C1C151D 81511 B 6"
        KeyDecrypt(10) = "DF5AFA5FFF56E27BE676C4"
        KeyEncrypt(11) = "F069DA59CE50DF56C2"
        KeyDecrypt(11) = "26132A D223F1C3D3F1B3F"
        KeyEncrypt(12) = "4DCABBBBB6BAA9918F"
        KeyDecrypt(12) = "292B36 052E17DC3B786"
        KeyEncrypt(13) = "11 678FE70F37EFC71"
        KeyDecrypt(13) = "9382D269FB51ED4835 E"
        KeyEncrypt(14) = "C6B0A48F84EE7EF974"
        KeyDecrypt(14) = "88F24FEF4016233B2533"
        KeyEncrypt(15) = "B6A0919689EB78E453"
        KeyDecrypt(15) = "B5A9B386DD76C89486D77FD3"
        KeyEncrypt(16) = "F67EF67CF764C0BEB0"
        KeyDecrypt(16) = "6ED46FCC62F348ED68F0"
        KeyEncrypt(17) = "D844313520 562DB4929"
        KeyDecrypt(17) = "5CC292A6BE97A2BBA0BF9D"
        KeyEncrypt(18) = "8CF361CDBABBADAEA085"
        KeyDecrypt(18) = "B5A98BAA84D266F562FC5B"
        KeyEncrypt(19) = "5FDE55DE482D3D3C363A"
        KeyDecrypt(19) = "968CA9B185D16DF268F7"
        KeyEncrypt(20) = "BCA3919F939E8DF361C2"
        KeyDecrypt(20) = "63D06DCD62F3421F1A39"
        KeyEncrypt(21) = "52CDBBA391979486F37A"
        KeyDecrypt(21) = "6CD26DF34117263727 92F 6"
        KeyEncrypt(22) = "D14D3B231B1A14 A78FB"
        KeyDecrypt(22) = "61C594AB83D865F467F146"
        KeyEncrypt(23) = "2817 C15 E171E 072F3"
        KeyDecrypt(23) = "F568F0461835 92D2D 851E3"
        KeyEncrypt(24) = "6AD54E291D1812 D7BE3"
        KeyDecrypt(24) = "7FE770C799A8B79D85D06CC5"
        KeyEncrypt(25) = "50CF4021121212 87FE4"
        KeyDecrypt(25) = "6BD763F24B1A23342C B2D"
        KeyEncrypt(26) = "9B82FD64D05CCA4FC1A0"
        KeyDecrypt(26) = "C5BD98A5BD91AEB2A3B582"
        KeyEncrypt(27) = "D4483B231E 36DD1422C"
        KeyDecrypt(27) = "0E74C593A3B388D7451F3A"
        KeyEncrypt(28) = "3A25181F151F16 9 768"
        KeyDecrypt(28) = "AFA3B187DA6FCA6FD462"
        KeyEncrypt(29) = "37261A1C151915 9 46B"
        KeyDecrypt(29) = "53CF61F74FE375C1B18EAD"
        KeyEncrypt(30) = "B7A7929284EE79E55BD9"
        KeyDecrypt(30) = "493D1B2235 157E25EE771"
        KeyEncrypt(31) = "3F3F2A 87CE543352F31"
        KeyDecrypt(31) = "0F B55E97DD469F36D"
        KeyEncrypt(32) = "17 77CFA74FE6BD1432F"
        KeyDecrypt(32) = "F469F3481A36 55ADA7ADF"
        KeyEncrypt(33) = "C8B4A28F82E143382A A"
        KeyDecrypt(33) = "E453EC4BE578C76DEB74"
        KeyEncrypt(34) = "F667DE58C8AC84F869CE"
        KeyDecrypt(34) = "B8A1B887DF74C59885D36A"
        KeyEncrypt(35) = "CAB2A282F070FB60D35B"
        KeyDecrypt(35) = "68D262F957EB4B16 35AE3"
        KeyEncrypt(36) = "BFBFB3B2A58B9D9B8E92"
        KeyDecrypt(36) = "047EC792A2BF80D5451C22"
        KeyEncrypt(37) = "2418 A17 B6EFE76E949"
        KeyDecrypt(37) = "D7421E2031 E2D302B 92F"
        KeyEncrypt(38) = "A599959C929C8BF26EC8"
        KeyDecrypt(38) = "CE4E162532 F2E D 954"
        KeyEncrypt(39) = "948885EF65CD59C1BDA7"
        KeyDecrypt(39) = "FB62F04BE379C49786DE78"
        KeyEncrypt(40) = "6DD14FD4422E 671ED74"
        KeyDecrypt(40) = "5FC795A887DF79DC451E3F"
        KeyEncrypt(41) = "CBB3A98AFC7BF460DD47"
        KeyDecrypt(41) = "80E675C292A6B18E8EA9B2"
        KeyEncrypt(42) = "9885F070E4422C12 E69"
        KeyDecrypt(42) = "29112C33 151EB72E37D"
        KeyEncrypt(43) = "A09D88E964C0A9ACA58C"
        KeyDecrypt(43) = "097DC794AF85D862DD79DE75"
        KeyEncrypt(44) = "9687FD78ED73F16CE64A"
        KeyDecrypt(44) = "A599B99EA8BF9FB5A1BE9D"
        KeyEncrypt(45) = "2B10 461D453DC5ED35B"
        KeyDecrypt(45) = "E058F8471C2934 A75C1"
        KeyEncrypt(46) = "A5968CE85BC659C74423"
        KeyDecrypt(46) = "D1B58EAF81D36BCC4BED49"
        KeyEncrypt(47) = "C4B9B4B2A583EA50C1A3"
        KeyDecrypt(47) = "65D967F1441324352E A2D"
        KeyEncrypt(48) = "D644393A35392915 D11"
        KeyDecrypt(48) = "4D31 F51E176C09999B882"
        KeyEncrypt(49) = "1F1D 86FE342201B A6A"
        KeyDecrypt(49) = "6BD760FE53EF4810 D54E7"
        KeyEncrypt(50) = "EC6FDA59CC50D04AC7AC"
        KeyDecrypt(50) = "15 92830 15DFB403A 657"
        KeyEncrypt(51) = "8F8DF866D85ACB4CC7AE"
        KeyDecrypt(51) = "C6B886D26CFB5DFC79D960"
        KeyEncrypt(52) = "2319 F11 F1210 F7AFD"
        KeyDecrypt(52) = "0165FE41162D D2811213D17"
        KeyEncrypt(53) = "1F1D A15 C1413 673F3"
        KeyDecrypt(53) = "A39FBE9BA9BF9AA39FB8"
        KeyEncrypt(54) = "6FED64CE422D3D20101E"
        KeyDecrypt(54) = "332131 F2231 952C39A"
        KeyEncrypt(55) = "F564DD40323D2F2E22 C"
        KeyDecrypt(55) = "2E2E36 65EF04713 E2F"
        KeyEncrypt(56) = "D04BC5A29D80ED6BE748"
        KeyDecrypt(56) = "17 F2932 35DFC5DDB67"
        KeyEncrypt(57) = "81FB74FE75F07EFD70FE"
        KeyDecrypt(57) = "9C82DA62FD4BED4ACB68F142"
        KeyEncrypt(58) = "1D1F1014 F1D14 772FE"
        KeyDecrypt(58) = "8FF758E779D67FD5421029"
        KeyEncrypt(59) = "6FED60C2B1B4B3A89D87"
        KeyDecrypt(59) = "3E243E 054EF4811 A2A33"
        KeyEncrypt(60) = "FC7FFD65DB442018141A"
        KeyDecrypt(60) = "72D46FC866FB5FFB67F54012"
        KeyEncrypt(61) = "2913 916 A6AF963DC45"
        KeyDecrypt(61) = "19 D2F F2032 D281739 3"
        KeyEncrypt(62) = "17 273FC71FC74EA59C7"
        KeyDecrypt(62) = "29102837 E223C1C"
        KeyEncrypt(63) = "84F76BF76AC9A7928D93"
        KeyDecrypt(63) = "54CE6CF040122C322C C52"
        KeyEncrypt(64) = "2E2D21 27DF877E051D6"
        KeyDecrypt(64) = "D3401C203E1527352530"
        KeyEncrypt(65) = "4138343221 C18 772F3"
        KeyDecrypt(65) = "2B132F E2638 354C090AC"
        KeyEncrypt(66) = "AA918F9589EE71E967C9"
        KeyDecrypt(66) = "027FC693AD87D762DE7CDE"
        KeyEncrypt(67) = "7BFF74F066CCA5928E91"
        KeyDecrypt(67) = "4C35 F2F 250E673E170C9"
        KeyEncrypt(68) = "0971E64FC4AC84F46EF0"
        KeyDecrypt(68) = "80F2421B293E1A26142D"
        KeyEncrypt(69) = "0773E041343C37251313"
        KeyDecrypt(69) = "BAA0BB82D563F64533 E51"
        KeyEncrypt(70) = "EE6BDA4631313F3C313D"
        KeyDecrypt(70) = "191938 250ED4A17 654"
        KeyEncrypt(71) = "0D D 76AE4432C12 F1F"
        KeyDecrypt(71) = "ABA8B680D46ACE9380DC"
        KeyEncrypt(72) = "B6A29C85FC61CA4CC4AA"
        KeyDecrypt(72) = "72D46FCE6FC393A59CBD9DB3"
        KeyEncrypt(73) = "0D D 067DF432D2A25 E"
        KeyDecrypt(73) = "F861FE56E97EDF78E675C4"
        KeyEncrypt(74) = "AAAEA382F37DED68DA46"
        KeyDecrypt(74) = "3C2231 65EF64811 250EC"
        KeyEncrypt(75) = "4DCD4322131F E 9 560"
        KeyDecrypt(75) = "B5A988D46BF95CF97BDB60"
        KeyEncrypt(76) = "71E967CD4423 E B 162"
        KeyDecrypt(76) = "B8AEB681DF74C59B99A6B68A"
        KeyEncrypt(77) = "D643393E363E2810 461"
        KeyDecrypt(77) = "59CD97A4BC8BADB2A3BD81D6"
        KeyEncrypt(78) = "CD4AC6AFA782ED6EE14D"
        KeyDecrypt(78) = "F86DF74215213B1C182632 F"
        KeyEncrypt(79) = "BDBDB3BBABB6BEBBAEB4"
        KeyDecrypt(79) = "271F39 050E47ADD5AE574CA"
        KeyEncrypt(80) = "31261F 67AE778FE7DF9"
        KeyDecrypt(80) = "75E976C89DB585D1421B21"
        KeyEncrypt(81) = "DF59C8AC9B9E888F82E0"
        KeyDecrypt(81) = "63DC67CE60F65FE250EF"
        KeyEncrypt(82) = "14 57CE55AC758C6B3BD"
        KeyDecrypt(82) = "3D39 757EA79DE79E576"
        KeyEncrypt(83) = "E650C0AEA282EA6ADA58"
        KeyDecrypt(83) = "1E 051E97BCA6FCA491626"
        KeyEncrypt(84) = "6FE85ADA54DF4CCABBBB"
        KeyDecrypt(84) = "4D31 B53E277C49B80D168C7"
        KeyEncrypt(85) = "0572ED70E748221C1116"
        KeyDecrypt(85) = "89F14D132C 453E752E274"
        KeyEncrypt(86) = "BBBCB1B2A28EE753C1A5"
        KeyDecrypt(86) = "7EE070CA66FF56E55CE576"
        KeyEncrypt(87) = "DB5DD05FD658D640333C"
        KeyDecrypt(87) = "14 355E274CE6CC8B38F"
        KeyEncrypt(88) = "1D1B 96CDA59D2473D25"
        KeyDecrypt(88) = "63DB64FB481B2235233A 55F"
        KeyEncrypt(89) = "66D0472E21 46DEC60CE"
        KeyDecrypt(89) = "32142332 D5BE47AE773CA"
        KeyEncrypt(90) = "E154C0AFA58D9B85F27D"
        KeyDecrypt(90) = "0C76C697ADB985D847132D"
        KeyEncrypt(91) = "85F36DCABDA582F56EF7"
        KeyDecrypt(91) = "54CA92AB83D368F367F04DE4"
        KeyEncrypt(92) = "42342D342D30393E363A"
        KeyDecrypt(92) = "EE6CF742102137 073CD"
        KeyEncrypt(93) = "3F392A B79FB6CD04CD6"
        KeyDecrypt(93) = "5BC692A5B28DAFB2ACB6"
        KeyEncrypt(94) = "2315 E11 568C5B0A083"
        KeyDecrypt(94) = "D746172532 751EA69C8"
        KeyEncrypt(95) = "7DFB76FD74FF69D74B2A"
        KeyDecrypt(95) = "4D35 15AE879DF7CE772C7"
        KeyEncrypt(96) = "EB6AE44CC2AD86F16DF5"
        KeyDecrypt(96) = "C8BE86D066FE401B1939 15E"
        KeyEncrypt(97) = "3224191E101310 672FE"
        KeyDecrypt(97) = "4FCA94A7BC88D760D8"
        KeyEncrypt(98) = "68EE62CE422C3C21141C"
        KeyDecrypt(98) = "F762FA5CE97EC19986DF7E"
        KeyEncrypt(99) = "0A D78E75FC5A7AEA789"
        KeyDecrypt(99) = "DA47102E 35FF94337 357"
        KeyEncrypt(100) = "FD79EA4C3A392910 264"
        KeyDecrypt(100) = "76E271CA63FC5FE25DFA"
        KeyEncrypt(101) = "2C2B24 27CE5423C3035"
        KeyDecrypt(101) = "57C29BBF91A5B487F64512"
        KeyEncrypt(102) = "2510 362D15FCE4A383A"
        KeyDecrypt(102) = "4E30 853EF44193F3B1A2033"
        KeyEncrypt(103) = "14 37CF868CF5CC2B6BF"
        KeyDecrypt(103) = "7BE774CB65FE5FF860F842"
        KeyEncrypt(104) = "EC68DB463136322D20 7"
        KeyDecrypt(104) = "998DAD8ADA75C79A9AA5BB"
        KeyEncrypt(105) = "0570E24330373329181B"
        KeyDecrypt(105) = "B9AD8CAE80DD61FB64F0"
        KeyEncrypt(106) = "D145393D323F2F2825 F"
        KeyDecrypt(106) = "63DE66F640142335223F1F"
        KeyEncrypt(107) = "A3928C948BEA7AFC6ACB"
        KeyDecrypt(107) = "433F 654EF4717211A"
        KeyEncrypt(108) = "DE5ECBACA58E9F9888EB64"
        KeyDecrypt(108) = "EE6BCA6AC793A7BAB985"
        KeyEncrypt(109) = "74EB59DC4829 679EB77EE"
        KeyDecrypt(109) = "2916223C132736 676C1"
        KeyEncrypt(110) = "F569DC58CBA9878EFA65DA"
        KeyDecrypt(110) = "B7A3B388DF71C89082DF79"
        KeyEncrypt(111) = "4C3326 E 56FF964DF413F"
        KeyDecrypt(111) = "4BC868F6491F3D1E1B3A"
        KeyEncrypt(112) = "2619 C16 F1019 270F063"
        KeyDecrypt(112) = "6AD460FE50EC4FEC6EC9"
        KeyEncrypt(113) = "6FEE5AD84829 478E94C39"
        KeyDecrypt(113) = "F154EF4BE47FD966D162F8"
        KeyEncrypt(114) = "0A75E0413E21 D C 560D7"
        KeyDecrypt(114) = "322833 251EE4B11 E2D"
        KeyEncrypt(115) = "423D28 97EE542392C B 5"
        KeyDecrypt(115) = "79F9431D2A3F18272B"
        KeyEncrypt(116) = "3924111E 968C7B9ACB4AB"
        KeyDecrypt(116) = "AC96A4B481D266F16DCA92"
        KeyEncrypt(117) = "7DE054DB4A293B221311 F"
        KeyDecrypt(117) = "9F87D669FB50EE4F34 C2E"
        KeyEncrypt(118) = "6BD241251C 56FEB5BD84D"
        KeyDecrypt(118) = "FA63F541142F E2A102E D"
        KeyEncrypt(119) = "F06CD85DD259CBB3A28E82"
        KeyDecrypt(119) = "BEA4BE9AB48FD067DC78DE"
        KeyEncrypt(120) = "9984F074E0442314 164DF"
        KeyDecrypt(120) = "DE47112A 45CFA5FC49CA1B1"
        KeyEncrypt(121) = "12 D7BF975F870EE61CF45"
        KeyDecrypt(121) = "9782DF7CCB99A4B6A0BD"
        KeyEncrypt(122) = "AD9084E05DC759C2B0B3AB"
        KeyDecrypt(122) = "D74E162136 B52E552EC481B"
        KeyEncrypt(123) = "B8A79D8787EA79E764CABB"
        KeyDecrypt(123) = "F055EF4A192A33 17AD861"
        KeyEncrypt(124) = "AFAE9A9988959787FF6EE0"
        KeyDecrypt(124) = "3B233C1A2D 05EFE7DDA"
        KeyEncrypt(125) = "5BC2B6BCA88D9D9C959D89"
        KeyDecrypt(125) = "77E370C89AA8B684FE59"
        KeyEncrypt(126) = "423D2B3729373726131C 9"
        KeyDecrypt(126) = "9D84DC61FE4BEB4833 05A"
        KeyEncrypt(127) = "63DA49D64ED553C7442F21"
        KeyDecrypt(127) = "332B B50E57CC29487D166"
        KeyEncrypt(128) = "0C73E14D383B292C26 F F"
        KeyDecrypt(128) = "E95CE473CF64F8433F 656E0"
        KeyEncrypt(129) = "EC50C4ABA68C9987FB67D8"
        KeyDecrypt(129) = "0971CC92AC84D67DFD59FC"
        KeyEncrypt(130) = "88F76CF36ACF51C8BCA69D"
        KeyDecrypt(130) = "4B33 D53E27DDD63D06EC89C"
        KeyEncrypt(131) = "CBB2A688F964CF4AC756C9"
        KeyDecrypt(131) = "69DD66F94DE176C6B18CAD86"
        KeyEncrypt(132) = "59C4B3B3A48CE653C0A294"
        KeyDecrypt(132) = "9D9DA4B48AD87EC3B08B"
        KeyEncrypt(133) = "EC50C7ABA78DE755C9AD98"
        KeyDecrypt(133) = "D74EEF4AE47EDD63D16BCF"
        KeyEncrypt(134) = "D4483F2213101A 075F163"
        KeyDecrypt(134) = "FE67F242142137 07ADA62"
        KeyEncrypt(135) = "2A15 26EE64EDC58D45BD4"
        KeyDecrypt(135) = "FB62FE5FF14EEE4832 B55"
        KeyEncrypt(136) = "D34B3827101D14 77BE35A"
        KeyDecrypt(136) = "B3AF8CAAB88CD26AD564F4"
        KeyEncrypt(137) = "4E3126 87BE5463127 87C"
        KeyDecrypt(137) = "332F D50EE47132A2B 954"
        KeyEncrypt(138) = "E458CEA99B999580F175ED"
        KeyDecrypt(138) = "75ED4DEE461A25382634 8"
        KeyEncrypt(139) = "87F66FC8BCA584FB74F063"
        KeyDecrypt(139) = "EE6BF245112235 877C496"
        KeyEncrypt(140) = "16 979FD69CE59C5BCA49E"
        KeyDecrypt(140) = "F154EC4EE6441A2019381F"
        KeyEncrypt(141) = "11 C7AF975F27DFC71F569"
        KeyDecrypt(141) = "C6B585D06EC097A592AC"
        KeyEncrypt(142) = "F965DD43303C36251C 7 7"
        KeyDecrypt(142) = "8BF34CEE441E3A 771C39BAB"
        KeyEncrypt(143) = "B1AC9A87F87EEB6EDA5AD5"
        KeyDecrypt(143) = "1B1A3A1C32 653E655EC"
        KeyEncrypt(144) = "2619 917171E 8 E 36BE7"
        KeyDecrypt(144) = "71D56EF14FE671C94B12"
        KeyEncrypt(145) = "DB43333B2B A67D549D74B"
        KeyDecrypt(145) = "5FC791AF86D964FB67F5491B"
        KeyEncrypt(146) = "10 F 66FE675F165D35CD2"
        KeyDecrypt(146) = "A39FB89FB689ADB2A0B89E"
        KeyEncrypt(147) = "1A 57CF86AC9A39782E451"
        KeyDecrypt(147) = "84FA441B2A 45AFC7BC698"
        KeyEncrypt(148) = "A9948D958FEA44342E3223"
        KeyDecrypt(148) = "1E1D2639 E5BFD5EDD78"
        KeyEncrypt(149) = "D549383A35303C221F 37B"
        KeyDecrypt(149) = "59C190A8BC95A5B3A3BA"
        KeyEncrypt(150) = "D44839382C 864D4422214"
        KeyDecrypt(150) = "CE4B122D 251E94C35 E28"
        KeyEncrypt(151) = "2B12 36EE44D2614 E13 4"
        KeyDecrypt(151) = "63DF79C391A2B581F24C"
        KeyEncrypt(152) = "6DD0402111121A1F161C13"
        KeyDecrypt(152) = "7BFA421520371F382733"
        KeyEncrypt(153) = "B6A9989988EA7DE05DD949"
        KeyDecrypt(153) = "D1B58FAABA94A2B4AD8DA8BD"
        KeyEncrypt(154) = "EB53C2AEA081EC50C1A59F"
        KeyDecrypt(154) = "4138 154E272CA6FEB74C6"
        KeyEncrypt(155) = "BBA2939C88EF7FE15DC2B4"
        KeyDecrypt(155) = "C8B587D165F24A17 35D"
        KeyEncrypt(156) = "211C151A 86CC6B6AF88FD"
        KeyDecrypt(156) = "9688D766FC57E570EE48"
        KeyEncrypt(157) = "332A1B 373F975E253DE53"
        KeyDecrypt(157) = "4F37 056EE47112815223A"
        KeyEncrypt(158) = "B3AA9A9D949D9684FC63DF"
        KeyDecrypt(158) = "4539 355ED421524122C D23"
        KeyEncrypt(159) = "3B221213 26CFB61DC4332"
        KeyDecrypt(159) = "0A70CC68F94EEE4E34 357"
        KeyEncrypt(160) = "7DE053D24FD45CDC482C27"
        KeyDecrypt(160) = "5ACC97A4BB8BAD8B8BD760"
        KeyEncrypt(161) = "2E11 361D559CBB3A087FD"
        KeyDecrypt(161) = "AD95A5B88EA6B587F5401F"
        KeyEncrypt(162) = "C6B9AB89FA66C2B9AEB2A3"
        KeyDecrypt(162) = "89F14316213D1E392131 A"
        KeyEncrypt(163) = "312C24 F 560C84FC0A79E"
        KeyDecrypt(163) = "027DDA63FB4A102C14"
        KeyEncrypt(164) = "8F8E86ED64C8A4948D9284"
        KeyDecrypt(164) = "9D85D469C79ABF9C9F"
        KeyEncrypt(165) = "BCA39D85FD65CC4EC0A29C"
        KeyDecrypt(165) = "A79FBD80D56DCD938EAEB1"
        KeyEncrypt(166) = "0C73ED74ED74FF7CEB72E1"
        KeyDecrypt(166) = "443D 655ED441A22122B"
        KeyEncrypt(167) = "0974EC75E948201B B6CE7"
        KeyDecrypt(167) = "A79FB882DF70C69783DD7A"
        KeyEncrypt(168) = "E15DD759CAA884F36FF26B"
        KeyDecrypt(168) = "C1A5BF99B68BD067DC66F956"
        KeyEncrypt(169) = "3B22121F1F 16EE85FC3BC"
        KeyDecrypt(169) = "271F39 153E379C3BC9AA3BD"
        KeyEncrypt(170) = "3F3E363A2B 863D6492E20"
        KeyDecrypt(170) = "9981DA65F041183D39 358"
        KeyEncrypt(171) = "7BE25DC3B1B7B2ABA48F85"
        KeyDecrypt(171) = "DB461129 65EFA59DA7BDF"
        KeyEncrypt(172) = "15 878E65DDB48372C A 5"
        KeyDecrypt(172) = "54C19BBC93AE8EAB96AF"
        KeyEncrypt(173) = "302F20 77EFA6BD04C2926"
        KeyDecrypt(173) = "B2A8B287DA70CC6FE374C8"
        KeyEncrypt(174) = "7FFE70F76BF170EE60C5B1"
        KeyDecrypt(174) = "41253F1E36 E50ED68F3431D"
        KeyEncrypt(175) = "D5493A3C2B B66D2402114"
        KeyDecrypt(175) = "D449132A3C 952E651E17DD2"
        KeyEncrypt(176) = "AFAEA184FC7AF268E4493E"
        KeyDecrypt(176) = "BCA2BA80DF7DDD78E372C491"
        KeyEncrypt(177) = "F864DF45393F2E2B27 A 7"
        KeyDecrypt(177) = "F469F3451D2B F2C142236 8"
        KeyEncrypt(178) = "0C73EC77F779F06FE34AC7"
        KeyDecrypt(178) = "67D767F0421129 F 955"
        KeyEncrypt(179) = "78E75BD855D05EDC53D343"
        KeyDecrypt(179) = "AF97A1B996A8B79D85D06AC5"
        KeyEncrypt(180) = "6ED14DD657C5A7938F9082"
        KeyDecrypt(180) = "E25FE670C698A2BBA7B585"
        KeyEncrypt(181) = "6AD549291C1914 B7EE05F"
        KeyDecrypt(181) = "EE6BF2421F32 554C39EB8"
        KeyEncrypt(182) = "BAA59E84F173FF7DF479F7"
        KeyDecrypt(182) = "14 A2A F2432 A51CD6ACD"
        KeyEncrypt(183) = "413C373A2D35312B1819 E"
        KeyDecrypt(183) = "79E17BDA76C892AFAFB688"
        KeyEncrypt(184) = "15 87BE659DF4A3121 074"
        KeyDecrypt(184) = "5ACC69CF66FD5EFF7FD862"
        KeyEncrypt(185) = "F767D858D6452C2F2D3122"
        KeyDecrypt(185) = "4A30 853EF4615241F3B"
        KeyEncrypt(186) = "938A85EA5BD853CA41241B"
        KeyDecrypt(186) = "53CD94A8BF8BAD8C8AAB"
        KeyEncrypt(187) = "342B24 B 76BC4BAB5B0A0"
        KeyDecrypt(187) = "6CD263F74CE578C6B28AAF"
        KeyEncrypt(188) = "2B12 D11 66BC5B9ABB7AF"
        KeyDecrypt(188) = "A086DE76CE62FC5BC697BE"
        KeyEncrypt(189) = "57C6B8BFA88D9881F67DF4"
        KeyDecrypt(189) = "EB6AC890A2B685D74712"
        KeyEncrypt(190) = "B6A9A582F47FF660D75BCC"
        KeyDecrypt(190) = "1175CE90A5BE9CA29EBE99A9"
        KeyEncrypt(191) = "D7473B3C2835312D21 E 5"
        KeyDecrypt(191) = "A69CBD98B78FAC888AABB3"
        KeyEncrypt(192) = "80FF72F568CAA29989ED62"
        KeyDecrypt(192) = "5DC19BBA8ADF78C0B882D469"
        KeyEncrypt(193) = "60DF52D548D450CE462F26"
        KeyDecrypt(193) = "7DFA421D2A3A 45AC79E"
        KeyEncrypt(194) = "FC60D253CF55D246333422"
        KeyDecrypt(194) = "BEA0BF9FB482D66AD766F2"
        KeyEncrypt(195) = "38271B19 D111B 37CFA73"
        KeyDecrypt(195) = "9E84DF77CD62F4433D1F3D"
        KeyEncrypt(196) = "D4483A3A34382914 061DE"
        KeyDecrypt(196) = "19 151EC441925352333 9"
        KeyEncrypt(197) = "68D74A291B1B 970E14433"
        KeyDecrypt(197) = "53CF6CF24DE670C4B18FAA"
        KeyEncrypt(198) = "87F66BC847D553CA452112"
        KeyDecrypt(198) = "B195AF8EA0B38AAFAA8AD461"
        KeyEncrypt(199) = "10 F 36FE3412017 B6ADA"
        KeyDecrypt(199) = "77E374CB99B487AD96A3B9"
        KeyEncrypt(200) = "4FCE432F2F31312A26 A 6"
        KeyDecrypt(200) = "2F2A33 A59F44A10 856E2"
        KeyEncrypt(201) = "9786F866DB58D0473E271E"
        KeyDecrypt(201) = "4B33 359F54B13272B36 2"
        KeyEncrypt(202) = "CAB5A9B5A182EA53C6A196"
        KeyDecrypt(202) = "241E3E1C293A1D201F2630"
        KeyEncrypt(203) = "352825 273F27AFF7DF96D"
        KeyDecrypt(203) = "D449E94E192B32 777C49B"
        KeyEncrypt(204) = "FB63DE58D65ED7453C2512"
        KeyDecrypt(204) = "201F381F35 C51EF69CB"
        KeyEncrypt(205) = "DC403D261B1A B D 16FE1"
        KeyDecrypt(205) = "C8B281D869FF58E757E1"
        KeyEncrypt(206) = "FC60DD443F26 47BF472E1"
        KeyDecrypt(206) = "BDA4BD9CAB85D366D261F4"
        KeyEncrypt(207) = "B4ABA68B83E34CCCB8A690"
        KeyDecrypt(207) = "EA57EE4D1934 B51CA94A2"
        KeyEncrypt(208) = "75E864CBB9BAAA9589E85E"
        KeyDecrypt(208) = "EB52ED70C49EB89C99A3BA8D"
        KeyEncrypt(209) = "57C6BBA39F83E056C3ADA4"
        KeyDecrypt(209) = "DA431D3E1734 554CF6FC964"
        KeyEncrypt(210) = "58C7452926 26EEA5AC7BA"
        KeyDecrypt(210) = "B3ABB687DE6BCF65D666F2"
        KeyEncrypt(211) = "948B81E55DC3A39282E55D"
        KeyDecrypt(211) = "CBB38DABB995A3B8A6B580DF"
        KeyEncrypt(212) = "BAA59B9A979A9589FE63D4"
        KeyDecrypt(212) = "9886D365FF57E371EA75"
        KeyEncrypt(213) = "50CF4CD657D25EC0B5BFB2"
        KeyDecrypt(213) = "A185DF7AC965F349CB95A887"
        KeyEncrypt(214) = "0776EA76E140201C1115 D"
        KeyDecrypt(214) = "9E80D867FF50E872E271C99C"
        KeyEncrypt(215) = "65D857D94B2B 27AEB48C7"
        KeyDecrypt(215) = "332B A54E273CC6BE849EE"
        KeyEncrypt(216) = "A7968A9482E1403D2B3629"
        KeyDecrypt(216) = "4B37 35AEC79C19A84DD7A"
        KeyEncrypt(217) = "86F662C5B1B1BCBBB4B3A1"
        KeyDecrypt(217) = "A192AD88A6BF9DBCA5B5"
        KeyEncrypt(218) = "BBA3969F909D8D8F86EE6F"
        KeyDecrypt(218) = "7BE37FDC71CD6ECF48112B"
        KeyEncrypt(219) = "F469DC47C755D0483E3829"
        KeyDecrypt(219) = "C3BB85DB6AFF59FD79C09DB1"
        KeyEncrypt(220) = "1C 075FE74F873E559C7BC"
        KeyDecrypt(220) = "C8BE9BA5BE8BAEB2AEB681"
        KeyEncrypt(221) = "7BE351D24FD051CDB8BFBF"
        KeyDecrypt(221) = "9783D064FA4A12282B35 9"
        KeyEncrypt(222) = "FB60D55CCAAFBFBBAE88FB"
        KeyDecrypt(222) = "241E3D1D36 B2B E B2A F"
        KeyEncrypt(223) = "50CCB9B8ABB6B7BEB2BCB4"
        KeyDecrypt(223) = "20 655E272C298BCA5B189"
        KeyEncrypt(224) = "938BFE62DE47201A A6DE4"
        KeyDecrypt(224) = "392D37 35CE94DED55EE4BE5"
        KeyEncrypt(225) = "0D71E44BC3A687F064CD44"
        KeyDecrypt(225) = "F662F04BE7441B3D3D 6"
        KeyEncrypt(226) = "10 C79E650D748302C3222"
        KeyDecrypt(226) = "D1B58FA8BF94A8B4A7BE9C"
        KeyEncrypt(227) = "E358CD51CE5DCD4FC7AFA0"
        KeyDecrypt(227) = "DB4616203F1528352531 A"
        KeyEncrypt(228) = "9D81F479ED73F264D352C4"
        KeyDecrypt(228) = "E1441C3A 92635 773CC6AFB"
        KeyEncrypt(229) = "CAB2A681F473F26AE64DC6"
        KeyDecrypt(229) = "B5A9B484D160FD5EDF7EDD"
        KeyEncrypt(230) = "19 573F26DF17AE45EC5BF"
        KeyDecrypt(230) = "4238 25CF549112E142F 8"
        KeyEncrypt(231) = "0777ED76EE72F265DF4034"
        KeyDecrypt(231) = "D8411C3B 95EFE5ED97BC0"
        KeyEncrypt(232) = "4B3321 37FE5473321 57E"
        KeyDecrypt(232) = "A990AD8CA2B28AD04812"
        KeyEncrypt(233) = "16 672F26CC9A39A8E9797"
        KeyDecrypt(233) = "60DA78C59DAB8FAB96A7B1"
        KeyEncrypt(234) = "78E453D04025 47AF47CF7"
        KeyDecrypt(234) = "097DC76EC296A2BBA5BF9DB1"
        KeyEncrypt(235) = "ACB6B251E27B99BC"
        KeyDecrypt(235) = "4CCB92A8BC96A1B9BB"

        ' Fixed six-byte value for this table. It is filled whether or not a match is found;
        ' AutoUpgradeKey writes ByteArray(0..5) to slot bytes 10..15 only when KeyIDFound is True,
        ' and those are the bytes that DecryptUSBKeyMemory later compares with the encrypted
        ' profile.
        ByteArray(0) = 79
        ByteArray(1) = 223
        ByteArray(2) = 230
        ByteArray(3) = 177
        ByteArray(4) = 235
        ByteArray(5) = 226

        For ID As Integer = 1 To NumKeyIDs
            ' An exception while decrypting or converting an entry skips only that entry, so one
            ' damaged string does not stop the search.
            Try
                Dim Key1 As String = Encryption.Crypt("D", Encryption.GetKey(1), KeyEncrypt(ID))
                ' An entry that decrypts to the text LASTKEY ends the scan before NumKeyIDs is
                ' reached.
                If Key1 = "LASTKEY" Then Exit For
                ' KeyID is the numeric form of the decrypted text; it is compared with the haspid
                ' that LogIntoUSBKey read from the key.
                Dim KeyID As Integer = CommonNumbers.CLong(Key1)
                Dim CRCID As Integer = CommonNumbers.GetCRCValue(Key1)
                Dim CheckID As Integer = CommonNumbers.CLong(Encryption.Crypt("D", Encryption.GetKey(2), KeyDecrypt(ID)))
                ' The checksum of the decrypted ID must equal the second decrypted value. An entry
                ' that fails this test is ignored even if its ID matches.
                If CRCID = CheckID Then
                    If KeyID = CheckKeyID Then
                        KeyIDFound = True
                        Exit For
                    End If
                End If
            Catch
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Same lookup as AutoUpdateCodesForApp for aftHASPProdNumFthAPS and aftHASPProdNumAroAPS, with
    ''' a one-entry table and its own six bytes.
    ''' </summary>
    Private Sub AutoUpdateCodesForAPS(ByRef CheckKeyID As Integer, ByRef KeyIDFound As Boolean,
                                      ByRef ByteArray() As Byte)
        KeyIDFound = False

        Dim NumKeyIDs As Integer = 0

        'Must have NumKeyIDs + 1 entries in KeyEncrypt and KeyDecrypt()
        NumKeyIDs = 1

        Dim KeyEncrypt(NumKeyIDs) As String
        Dim KeyDecrypt(NumKeyIDs) As String

        ' The only pair in this table; NumKeyIDs must grow if more pairs are added.
        KeyEncrypt(1) = "C35EDA798A809CBB"
        KeyDecrypt(1) = "85F24A10243E192113"

        ' Six bytes written to bytes 10..15 of the APS slot when the ID is found.
        ByteArray(0) = 13
        ByteArray(1) = 48
        ByteArray(2) = 42
        ByteArray(3) = 172
        ByteArray(4) = 205
        ByteArray(5) = 12

        ' Each entry passes the same three tests as in AutoUpdateCodesForApp: the LASTKEY
        ' sentinel, the checksum match and the ID comparison.
        For ID As Integer = 1 To NumKeyIDs
            Try
                Dim Key1 As String = Encryption.Crypt("D", Encryption.GetKey(1), KeyEncrypt(ID))
                If Key1 = "LASTKEY" Then Exit For
                Dim KeyID As Integer = CommonNumbers.CLong(Key1)
                Dim CRCID As Integer = CommonNumbers.GetCRCValue(Key1)
                Dim CheckID As Integer = CommonNumbers.CLong(Encryption.Crypt("D", Encryption.GetKey(2), KeyDecrypt(ID)))
                If CRCID = CheckID Then
                    If KeyID = CheckKeyID Then
                        KeyIDFound = True
                        Exit For
                    End If
                End If
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Same lookup for aftHASPProdNumFthANS and aftHASPProdNumAroANS, with three table entries.
    ''' </summary>
    Private Sub AutoUpdateCodesForANS(ByRef CheckKeyID As Integer, ByRef KeyIDFound As Boolean,
                                      ByRef ByteArray() As Byte)

        KeyIDFound = False

        Dim NumKeyIDs As Integer = 0

        'Must have NumKeyIDs + 1 entries in KeyEncrypt and KeyDecrypt()
        NumKeyIDs = 3

        Dim KeyEncrypt(NumKeyIDs) As String
        Dim KeyDecrypt(NumKeyIDs) As String

        ' Three pairs, matching NumKeyIDs = 3.
        KeyEncrypt(1) = "F266D958CAA987F26CF4"
        KeyDecrypt(1) = "CF4AE972CF62FC5DD97AC4"
        KeyEncrypt(2) = "D24A3E21101613 D 162DD"
        KeyDecrypt(2) = "EF6AF746182832 674CF67"
        KeyEncrypt(3) = "6FF57292A1B9A74F"
        KeyDecrypt(3) = "312E37 55FF14515 7"

        ' Six bytes written to bytes 10..15 of the ANS slot when the ID is found.
        ByteArray(0) = 186
        ByteArray(1) = 188
        ByteArray(2) = 105
        ByteArray(3) = 50
        ByteArray(4) = 217
        ByteArray(5) = 188

        For ID As Integer = 1 To NumKeyIDs
            Try
                Dim Key1 As String = Encryption.Crypt("D", Encryption.GetKey(1), KeyEncrypt(ID))
                If Key1 = "LASTKEY" Then Exit For
                Dim KeyID As Integer = CommonNumbers.CLong(Key1)
                Dim CRCID As Integer = CommonNumbers.GetCRCValue(Key1)
                Dim CheckID As Integer = CommonNumbers.CLong(Encryption.Crypt("D", Encryption.GetKey(2), KeyDecrypt(ID)))
                If CRCID = CheckID Then
                    If KeyID = CheckKeyID Then
                        KeyIDFound = True
                        Exit For
                    End If
                End If
            Catch
            End Try
        Next

    End Sub

    Private Sub AutoUpdateCodesForPFA(ByRef CheckKeyID As Integer, ByRef KeyIDFound As Boolean,
                                      ByRef ByteArray() As Byte)
        KeyIDFound = False

        Dim NumKeyIDs As Integer = 0

    End Sub

    ''' <summary>
    ''' Same lookup for aftHASPProdNumFthSSL and aftHASPProdNumImpSSL, with fourteen table entries.
    ''' </summary>
    Private Sub AutoUpdateCodesForSSL(ByRef CheckKeyID As Integer, ByRef KeyIDFound As Boolean,
                                      ByRef ByteArray() As Byte)
        KeyIDFound = False

        Dim NumKeyIDs As Integer = 0

        'Must have NumKeyIDs + 1 entries in KeyEncrypt and KeyDecrypt()
        NumKeyIDs = 14

        Dim KeyEncrypt(NumKeyIDs) As String
        Dim KeyDecrypt(NumKeyIDs) As String

        ' Fourteen pairs, matching NumKeyIDs = 14.
        KeyEncrypt(1) = "FB61D45DC956D74331"
        KeyDecrypt(1) = "251D3B 251E771C4B181DB"
        KeyEncrypt(2) = "9F9E8A9480E442382D31"
        KeyDecrypt(2) = "9F87D16CF9481524122234 1"
        KeyEncrypt(3) = "958985EC65C0A09788EB"
        KeyDecrypt(3) = "64DE7DC39EB388D54DEB4A"
        KeyEncrypt(4) = "EB6FE041313632291A 6"
        KeyDecrypt(4) = "067CDB60F14C1228162638"
        KeyEncrypt(5) = "D2423C3A29 E18 273F0"
        KeyDecrypt(5) = "9589A8B28CA1BE9E9AA6"
        KeyEncrypt(6) = "C2B5A88C83E14C3026 E"
        KeyDecrypt(6) = "908AD465F94F1028112B C"
        KeyEncrypt(7) = "342B1E 176FF6FD1472926"
        KeyDecrypt(7) = "79E170C89DB683D442112D"
        KeyEncrypt(8) = "E35BC9ADA48DE750C7AC9A"
        KeyDecrypt(8) = "69DD7ED96BC697BDA5B584"
        KeyEncrypt(9) = "86F96AC8452D 772E0463D"
        KeyDecrypt(9) = "DC411A2031 155E45DE770"
        KeyEncrypt(10) = "D14DC6ADA184E356CAAC9B"
        KeyDecrypt(10) = "D34A122639 B54E059E476C9"
        KeyEncrypt(11) = "928D81E150D557DE53D241"
        KeyDecrypt(11) = "D44DEF4FE579C2968DA8B2"
        KeyEncrypt(12) = "F569E4493925 277E24DC4"
        KeyDecrypt(12) = "19 D57E470CD6BF268F75EF0"
        KeyEncrypt(13) = "E35BD154CF5CCA4A3A3D36"
        KeyDecrypt(13) = "76E873C59FB385DA5BF85CF3"
        KeyEncrypt(14) = "3CC64DF7 B 31124"
        KeyDecrypt(14) = "0C B52E87BD561F97A"

        ' Six bytes written to bytes 10..15 of the SSL slot when the ID is found.
        ByteArray(0) = 37
        ByteArray(1) = 8
        ByteArray(2) = 178
        ByteArray(3) = 159
        ByteArray(4) = 144
        ByteArray(5) = 54

        For ID As Integer = 1 To NumKeyIDs
            Try
                Dim Key1 As String = Encryption.Crypt("D", Encryption.GetKey(1), KeyEncrypt(ID))
                If Key1 = "LASTKEY" Then Exit For
                Dim KeyID As Integer = CommonNumbers.CLong(Key1)
                Dim CRCID As Integer = CommonNumbers.GetCRCValue(Key1)
                Dim CheckID As Integer = CommonNumbers.CLong(Encryption.Crypt("D", Encryption.GetKey(2), KeyDecrypt(ID)))
                If CRCID = CheckID Then
                    If KeyID = CheckKeyID Then
                        KeyIDFound = True
                        Exit For
                    End If
                End If
            Catch
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Same lookup for aftHASPProdNumFthGSC and aftHASPProdNumAroGSC, with seventy-seven table
    ''' entries.
    ''' </summary>
    Private Sub AutoUpdateCodesForGSC(ByRef CheckKeyID As Integer, ByRef KeyIDFound As Boolean,
                                      ByRef ByteArray() As Byte)
        KeyIDFound = False

        Dim NumKeyIDs As Integer = 0

        'Must have NumKeyIDs + 1 entries in KeyEncrypt and KeyDecrypt()
        NumKeyIDs = 77

        Dim KeyEncrypt(NumKeyIDs) As String
        Dim KeyDecrypt(NumKeyIDs) As String

        ' Seventy-seven pairs, matching NumKeyIDs = 77.
        KeyEncrypt(1) = "2914 26EE341211D17"
        KeyDecrypt(1) = "0579C49AAD80D963DE7FDF"
        KeyEncrypt(2) = "BDA095998E9789F26FF6"
        KeyDecrypt(2) = "402636 15DEB4D12 E28 E"
        KeyEncrypt(3) = "0D70E449C5AC86F869CA"
        KeyDecrypt(3) = "CDB180DF7ED36AF360F841"
        KeyEncrypt(4) = "63DA54DA56DB54C8B8A6"
        KeyDecrypt(4) = "CBB786D065FD5DE252EA4E"
        KeyEncrypt(5) = "3D201D1A A6AC3BAB6B9"
        KeyDecrypt(5) = "B3A7B583DE6BCE6BD06E"
        KeyEncrypt(6) = "8DF163C4BCB8B0AC9A9D"
        KeyDecrypt(6) = "10 950EF4612273A3B1927"
        KeyEncrypt(7) = "918D87ED64CD59C5BEA1"
        KeyDecrypt(7) = "BAA0B188D976C19C85DC7E"
        KeyEncrypt(8) = "CAB2AFB5A086E156C8AC"
        KeyDecrypt(8) = "CABC9AA0BE93AA8D88D066"
        KeyEncrypt(9) = "8AF26EF561CF58DF52D0"
        KeyDecrypt(9) = "68DE7DC09FB782D7421D3E"
        KeyEncrypt(10) = "86F76DF469CF59DC54DD"
        KeyDecrypt(10) = "0B73CD6FC492AB8C8BD462F2"
        KeyEncrypt(11) = "D64430362F323E20121F"
        KeyDecrypt(11) = "66D879DE77CE6FC5B18EAD"
        KeyEncrypt(12) = "BFBDA88F83E3423928 C"
        KeyDecrypt(12) = "C0BA82DC75C96ECE4E1722"
        KeyEncrypt(13) = "9A80F579F579E851C2A3"
        KeyDecrypt(13) = "76E849112E 554E550EE4D"
        KeyEncrypt(14) = "13 679F968CF5CDF53DD"
        KeyDecrypt(14) = "65DD7DC190A2BC82FC5FE1"
        KeyEncrypt(15) = "AEADA182FD7BE96FE74F"
        KeyDecrypt(15) = "D95AE677D76FCD9387D2"
        KeyEncrypt(16) = "B9A09C98969D8F8B86EA"
        KeyDecrypt(16) = "88F14BEC431D21352330 A"
        KeyEncrypt(17) = "473321 374F27AFF7CE3"
        KeyDecrypt(17) = "BCA5BF9FB280D663D160F9"
        KeyEncrypt(18) = "73E759D84ED453C8442A"
        KeyDecrypt(18) = "78FA5AE071CE69F460FE"
        KeyEncrypt(19) = "76E25DC4BABEA9978A94"
        KeyDecrypt(19) = "9E9DBD9BA986D26EED4A"
        KeyEncrypt(20) = "64D4492819 56EEB64CA"
        KeyDecrypt(20) = "342A32 D213D19231E3F1B35"
        KeyEncrypt(21) = "0E A 76EE74ADB5BD75D"
        KeyDecrypt(21) = "16 82935 B59FD5BDA7BC3"
        KeyEncrypt(22) = "58C0BDA79B989582FE64"
        KeyDecrypt(22) = "7CE27DD877C396AAAA89D56A"
        KeyEncrypt(23) = "C4B4A88DF97FE855CE50"
        KeyDecrypt(23) = "86F843192E3A 255C797A3BE"
        KeyEncrypt(24) = "FE7BF17CEA76FE78ED74"
        KeyDecrypt(24) = "CFB781D877C39CBFB982D875"
        KeyEncrypt(25) = "8D8AFB79F765C74EC2A4"
        KeyDecrypt(25) = "FD60FC43122238 272CB6E"
        KeyEncrypt(26) = "84F56FF561C4AEA9A48E"
        KeyDecrypt(26) = "A19EA6B18EA4B28F8CAB"
        KeyEncrypt(27) = "6BEC66CEB9B8A9918FE8"
        KeyDecrypt(27) = "9582D16AF94E10251E3E"
        KeyEncrypt(28) = "F365D85ACA51D8403432"
        KeyDecrypt(28) = "92F444162B 452E950E972"
        KeyEncrypt(29) = "9D9B89EC59DF4BCF442E"
        KeyDecrypt(29) = "13 B55E87BD666F16EF7471D"
        KeyEncrypt(30) = "E551C2A49A9B89F774F1"
        KeyDecrypt(30) = "9A87DE7BD562F74332 E2B"
        KeyEncrypt(31) = "191C171E1518 970E64B"
        KeyDecrypt(31) = "1B 35DFC55E17BD940112B38"
        KeyEncrypt(32) = "2D281B19 86FFD60D450"
        KeyDecrypt(32) = "2B172538 95AE476E37CC1"
        KeyEncrypt(33) = "51C4BEB8B7BAA8918CE8"
        KeyDecrypt(33) = "9782DB60F74CEB4CCB69F5"
        KeyEncrypt(34) = "7FF66BF569C858DE54D1"
        KeyDecrypt(34) = "0278C19BA8BF9FB9A2"
        KeyEncrypt(35) = "35281D1A1718 9 E 66DE3"
        KeyDecrypt(35) = "F663F2421F2B F52C19D"
        KeyEncrypt(36) = "2518 D15 C1510 C 561D4"
        KeyDecrypt(36) = "241A2534 B2533 976C694"
        KeyEncrypt(37) = "65D84CD6482B 772E34136"
        KeyDecrypt(37) = "DC451E39 A2733 976C5"
        KeyEncrypt(38) = "908F85EF6EF676E75EC5B9"
        KeyDecrypt(38) = "14 A52E571CE6EC9B783D260"
        KeyEncrypt(39) = "FB63D151C0ADBFBFB7A7A7"
        KeyDecrypt(39) = "241A2533 45FFF58C493"
        KeyEncrypt(40) = "CDB0A48BFA64C0B7AB8A84"
        KeyDecrypt(40) = "0579C395ADB983D54C15293D"
        KeyEncrypt(41) = "2B12 668D9442F2D20 E 1"
        KeyDecrypt(41) = "D1B58FAEB995A3B5A2BF98AB"
        KeyEncrypt(42) = "C0BFB4B2A58F9B9F949E88"
        KeyDecrypt(42) = "DA5FE673CB99BE83F04A"
        KeyEncrypt(43) = "403F343B2C3138231F F F"
        KeyDecrypt(43) = "CF4AE94CE673CB6DEA4BEF"
        KeyEncrypt(44) = "2D10 661D35DCCB3ADB7AD"
        KeyDecrypt(44) = "0971C86FC798BF82FD5DFF"
        KeyEncrypt(45) = "F569D9473C20 A71E0423C"
        KeyDecrypt(45) = "66D863F9491B3D 078D865F1"
        KeyEncrypt(46) = "FF7FF778F67EE86FE24BC7"
        KeyDecrypt(46) = "85F9421D34 355E557EE"
        KeyEncrypt(47) = "6CD3422C1A1B16 47FE151"
        KeyDecrypt(47) = "1076CE90A5B886D54DEB73C1"
        KeyEncrypt(48) = "1F1E171B 96CC7B3AFB1A4"
        KeyDecrypt(48) = "58DB67F6401523352630"
        KeyEncrypt(49) = "463928 979F975E75AC7B0"
        KeyDecrypt(49) = "342E37 55FF04610 35C"
        KeyEncrypt(50) = "84FB75FC75FE69EE66CC42"
        KeyDecrypt(50) = "D7451C3B A59FD59C690"
        KeyEncrypt(51) = "3C23121C A1611 67CE55C"
        KeyDecrypt(51) = "CDB18AACB888D068D565F9"
        KeyEncrypt(52) = "C2BDB7BEB4B3BABEAB89FA"
        KeyDecrypt(52) = "F568F349E67FD97EF84515"
        KeyEncrypt(53) = "FD61D35FD358D4453C2313"
        KeyDecrypt(53) = "DB4617273914253A39"
        KeyEncrypt(54) = "77E659D9482F 677EB76E8"
        KeyDecrypt(54) = "CBB381DC68FF5AE652E27A"
        KeyEncrypt(55) = "7AE55EC3B0B6B2A59E83FB"
        KeyDecrypt(55) = "3D213B1D32 F2C 873CC93AD"
        KeyEncrypt(56) = "4FCE412F25 36EEF63C0B4"
        KeyDecrypt(56) = "EC55EE4BE47DDB78FB5AFE"
        KeyEncrypt(57) = "BCA39C99979C9489879780"
        KeyDecrypt(57) = "0165FF5AF54BEF4A31 157EE"
        KeyEncrypt(58) = "211C171C121E E A 46BE7"
        KeyDecrypt(58) = "D44D142531 357E653E176"
        KeyEncrypt(59) = "A29D969B95939F9A88E95A"
        KeyDecrypt(59) = "CBB38FA9BD94A8B1AE89D2"
        KeyEncrypt(60) = "918C87E859C5AE9083E25D"
        KeyDecrypt(60) = "F86DCD6AFA54EA73ED76C3"
        KeyEncrypt(61) = "6AD5482C1A 46CD042241A"
        KeyDecrypt(61) = "DF5AE571C39FB79D9BBD9F"
        KeyEncrypt(62) = "AE918D968E94908BFA7BEC"
        KeyDecrypt(62) = "9A80DC63FD57E077E675C4"
        KeyEncrypt(63) = "B2ADA182FE6DF864DC59CA"
        KeyDecrypt(63) = "0C72CA95A984D97FFA5DE372"
        KeyEncrypt(64) = "84FB76F86DF671ED5BDC4A"
        KeyDecrypt(64) = "EB56E675C091A6BBA4BD9B"
        KeyEncrypt(65) = "79E458DA482939241F18 B"
        KeyDecrypt(65) = "88F14BEE78CA6DC9B785D0"
        KeyEncrypt(66) = "0E71EC74EA4B2515 36BDB"
        KeyDecrypt(66) = "1E 45DFF56E975CBB08AAC"
        KeyEncrypt(67) = "81FC70FF74FF60DF52DF57"
        KeyDecrypt(67) = "AC92ADB381D362F666FE5EE9"
        KeyEncrypt(68) = "D6463A3C3725 570E0463D"
        KeyDecrypt(68) = "40263E182C 058E756E571CE"
        KeyEncrypt(69) = "B1ACA082FC78F568DD463B"
        KeyDecrypt(69) = "281E2634 F2236 B 953EA44"
        KeyEncrypt(70) = "F962D75DD25ECC4FC6AEA0"
        KeyDecrypt(70) = "7DE17DDE7FD368F16EF742"
        KeyEncrypt(71) = "C7B7A282FC60CD4DC5A190"
        KeyDecrypt(71) = "362830 E58ED4BEF6FF6441A"
        KeyEncrypt(72) = "79E553DE51D15DDF50D749"
        KeyDecrypt(72) = "B096AE8AA5B285D54D16223E"
        KeyEncrypt(73) = "3D21141C121716 376FB76"
        KeyDecrypt(73) = "E35DFD5CF64B14241621"
        KeyEncrypt(74) = "027AEF7EE874F563D055C1"
        KeyDecrypt(74) = "86F843152E 358E059E274C1"
        KeyEncrypt(75) = "52CABEB9AC889984F87BE8"
        KeyDecrypt(75) = "15 954E470C697A19CBA81"
        KeyEncrypt(76) = "6EEE65CF4F2A 27DEB49C5"
        KeyDecrypt(76) = "A69CBB80D261F95CC594A2"
        KeyEncrypt(77) = "8082868EA5A5B343"
        KeyDecrypt(77) = "8E89D06BF954E37AFA"

        ' Six bytes written to bytes 10..15 of the GSC slot when the ID is found.
        ByteArray(0) = 241
        ByteArray(1) = 172
        ByteArray(2) = 52
        ByteArray(3) = 96
        ByteArray(4) = 133
        ByteArray(5) = 194

        For ID As Integer = 1 To NumKeyIDs
            Try
                Dim Key1 As String = Encryption.Crypt("D", Encryption.GetKey(1), KeyEncrypt(ID))
                If Key1 = "LASTKEY" Then Exit For
                Dim KeyID As Integer = CommonNumbers.CLong(Key1)
                Dim CRCID As Integer = CommonNumbers.GetCRCValue(Key1)
                Dim CheckID As Integer = CommonNumbers.CLong(Encryption.Crypt("D", Encryption.GetKey(2), KeyDecrypt(ID)))
                If CRCID = CheckID Then
                    If KeyID = CheckKeyID Then
                        KeyIDFound = True
                        Exit For
                    End If
                End If
            Catch
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Same lookup for aftHASPProdNumFthXTS and aftHASPProdNumAroXTS, with fifty-seven table
    ''' entries.
    ''' </summary>
    Private Sub AutoUpdateCodesForXTS(ByRef CheckKeyID As Integer, ByRef KeyIDFound As Boolean,
                                      ByRef ByteArray() As Byte)

        KeyIDFound = False

        Dim NumKeyIDs As Integer = 0

        'Must have NumKeyIDs + 1 entries in KeyEncrypt and KeyDecrypt()
        NumKeyIDs = 57

        Dim KeyEncrypt(NumKeyIDs) As String
        Dim KeyDecrypt(NumKeyIDs) As String

        ' Fifty-seven pairs, matching NumKeyIDs = 57.
        KeyEncrypt(1) = "958785EE61CD5DDC56"
        KeyDecrypt(1) = "B096AE88DD6BF44430 D2C"
        KeyEncrypt(2) = "312C19 572F374E964C1"
        KeyDecrypt(2) = "5CC292A5B98FAAB1AF8BAD"
        KeyEncrypt(3) = "0578EC73EF7DEA55C0A3"
        KeyDecrypt(3) = "0B 852E679CA6BF662F1"
        KeyEncrypt(4) = "C9B4A08E80E14C3220 3"
        KeyDecrypt(4) = "3F2736 9253A 455C791A9"
        KeyEncrypt(5) = "60DF5DDA492B 27DF37B"
        KeyDecrypt(5) = "73E774C29FAB8EA893A0"
        KeyEncrypt(6) = "3F3F31332F36312D26 9"
        KeyDecrypt(6) = "DF5AFB5FF24FE874ED77C4"
        KeyEncrypt(7) = "3B231E 67FE743372B 9"
        KeyDecrypt(7) = "0B73C399B58AD367D661F6"
        KeyEncrypt(8) = "E456C2A4919C88F66BF6"
        KeyDecrypt(8) = "037BDB7DC998A6B2AC8BAE"
        KeyEncrypt(9) = "6FEC65CF44293B251B1C"
        KeyDecrypt(9) = "22 45FFC53ED71CAB686D1"
        KeyEncrypt(10) = "A19B8B978A959588F865"
        KeyDecrypt(10) = "64D061FF51E079C2B38A"
        KeyEncrypt(11) = "403B2A3529343D23111F"
        KeyDecrypt(11) = "10 953EA7AD667F1"
        KeyEncrypt(12) = "CD4DC6ACA68D9B9E919F"
        KeyDecrypt(12) = "453D1A223F112D D 92B35"
        KeyEncrypt(13) = "CB4FC3A09F9A9683F373"
        KeyDecrypt(13) = "7FFD5AE27BCA92AEAC89"
        KeyEncrypt(14) = "B3A69A9A94939585F867"
        KeyDecrypt(14) = "DC441D3A162836 078C795"
        KeyEncrypt(15) = "D1463F22151D B70ED70"
        KeyDecrypt(15) = "70E272C89AB781DC58E6"
        KeyEncrypt(16) = "7BFF70F16CC8A39D909E"
        KeyDecrypt(16) = "F062F0471D32 65BD867"
        KeyEncrypt(17) = "C2B6AB8AFB66C74FC3A2"
        KeyDecrypt(17) = "F055E479D76EC86CE94814"
        KeyEncrypt(18) = "D95ED350C2A18C8D83E0"
        KeyDecrypt(18) = "332B35 050E474C84BE875CB"
        KeyEncrypt(19) = "443428 D79FC76E658C7"
        KeyDecrypt(19) = "E35AE279CE9AA2B5A7B783DE"
        KeyEncrypt(20) = "A09988ED62CF50C64521"
        KeyDecrypt(20) = "AF97A5BB8ADA7FDB58E178"
        KeyEncrypt(21) = "CE48393B2C 965D04CD6"
        KeyDecrypt(21) = "51CE69CC62F045181B38"
        KeyEncrypt(22) = "84F569CB432C383E373F"
        KeyDecrypt(22) = "AF97A1BD88DC7EDD45142639"
        KeyEncrypt(23) = "74E55BC5B0B3B3A49F80"
        KeyDecrypt(23) = "DD59FB5DEA4516221925"
        KeyEncrypt(24) = "60D648D74ED351C4BCA7"
        KeyDecrypt(24) = "6CEA4A10273C1C3F3D1C"
        KeyEncrypt(25) = "D75FD055C9A884FA71F4"
        KeyDecrypt(25) = "5BC69FBB95A1B883F24116"
        KeyEncrypt(26) = "0C B 460D151DF5ECAAB"
        KeyDecrypt(26) = "342E A55EC4618231E2637"
        KeyEncrypt(27) = "16 172F066CD5AC5B8BF"
        KeyDecrypt(27) = "4D31 156EE411B2616213F"
        KeyEncrypt(28) = "3B3A343C333233251213"
        KeyDecrypt(28) = "1A 059E37FD667F169"
        KeyEncrypt(29) = "D044393B34303A221014"
        KeyDecrypt(29) = "55CD68F04D1A2537223A1F"
        KeyEncrypt(30) = "87F662C5BCA786F36CF768"
        KeyDecrypt(30) = "AD95A4B38EDA7FC2B18D"
        KeyEncrypt(31) = "0A75E04130313C201115 0"
        KeyDecrypt(31) = "42243F1A35 F29372030 A"
        KeyEncrypt(32) = "4C3326 C 36CC6B5AC89FE"
        KeyDecrypt(32) = "5AC09BBA89A6B488F747"
        KeyEncrypt(33) = "9588FD63D452DE5ACF57C9"
        KeyDecrypt(33) = "B0A2BB85D260F747CB"
        KeyEncrypt(34) = "60DF54D04ED35DC3BDA392"
        KeyDecrypt(34) = "8AF745192E 459FD78C5"
        KeyEncrypt(35) = "0578EC72E34FDD59D55FDF"
        KeyDecrypt(35) = "D24B15233F B51EB56EF4C1A"
        KeyEncrypt(36) = "F767DD40313D362419 57A"
        KeyDecrypt(36) = "E65FF945122E A52CD6BCC66"
        KeyEncrypt(37) = "37261D19 E1610 87FE352"
        KeyDecrypt(37) = "B5A5BC9CB280D765D660"
        KeyEncrypt(38) = "928DFA64D359D0483A241A"
        KeyDecrypt(38) = "241E3D1B37 35BE25CFA5F"
        KeyEncrypt(39) = "1A 57DE35ADB56C0BDA191"
        KeyDecrypt(39) = "E85DE777CA99BF9F9EA7"
        KeyEncrypt(40) = "5CC3B2B0A481EA6FE34C39"
        KeyDecrypt(40) = "393A 558EF4513251620"
        KeyEncrypt(41) = "B1ACA58C86EC46342E3324"
        KeyDecrypt(41) = "067CC597AD86D164D763"
        KeyEncrypt(42) = "1F1E161D151B 971E04E38"
        KeyDecrypt(42) = "76EC4C102033 655C6"
        KeyEncrypt(43) = "89F46FF162C6A3988BE85B"
        KeyDecrypt(43) = "59C19ABE91A1B79D9EBC9C"
        KeyEncrypt(44) = "7DE052D34C2B 576EA73E4"
        KeyDecrypt(44) = "F469F3461936 456CD6CCA9B"
        KeyEncrypt(45) = "AA958E97979D8C8D81E050"
        KeyDecrypt(45) = "9589D365FD54E674EC4DED40"
        KeyEncrypt(46) = "63DA54DB56D852CC462F21"
        KeyDecrypt(46) = "231B3B1F35 E50EE69F345"
        KeyEncrypt(47) = "E757CBA99D81EB50C3A39B"
        KeyDecrypt(47) = "4FCB94A3B18DA98F89ABB1"
        KeyEncrypt(48) = "C0BFB3B1ADB3B2AD9B86F9"
        KeyDecrypt(48) = "6DD564FB55EA73CBB585D7"
        KeyEncrypt(49) = "D945393A2A 864D7492D1A"
        KeyDecrypt(49) = "8DF5421C34 D2A E F2D C"
        KeyEncrypt(50) = "A69995998D969E9E8BEC5A"
        KeyDecrypt(50) = "372335 75EF75FE25CE570"
        KeyEncrypt(51) = "77E65AC5BFA080FF72FF77"
        KeyDecrypt(51) = "17 F2836 E2036 273CD90A7"
        KeyEncrypt(52) = "6DD04FD34A2F3A241113 E"
        KeyDecrypt(52) = "9C82DA61F24EEA76E671CC62"
        KeyEncrypt(53) = "221A F15 91411 87EF868"
        KeyDecrypt(53) = "D74E16283E B2E 877CE6CC2"
        KeyEncrypt(54) = "A4988D948CEA44362E 978"
        KeyDecrypt(54) = "9C82DA7FD066F14833 C2C 4"
        KeyEncrypt(55) = "F962D758D652D345303121"
        KeyDecrypt(55) = "3029 953EF4C1325152E"
        KeyEncrypt(56) = "D4493F251A1F 974E0443A"
        KeyDecrypt(56) = "18 251EA471D3D19 051E7"
        KeyEncrypt(57) = "1D272DD76BE37087"
        KeyDecrypt(57) = "A09FA6B480D264FA79"

        ' Six bytes written to bytes 10..15 of the XTS slot when the ID is found.
        ByteArray(0) = 79
        ByteArray(1) = 227
        ByteArray(2) = 166
        ByteArray(3) = 188
        ByteArray(4) = 248
        ByteArray(5) = 0

        For ID As Integer = 1 To NumKeyIDs
            Try
                Dim Key1 As String = Encryption.Crypt("D", Encryption.GetKey(1), KeyEncrypt(ID))
                If Key1 = "LASTKEY" Then Exit For
                Dim KeyID As Integer = CommonNumbers.CLong(Key1)
                Dim CRCID As Integer = CommonNumbers.GetCRCValue(Key1)
                Dim CheckID As Integer = CommonNumbers.CLong(Encryption.Crypt("D", Encryption.GetKey(2), KeyDecrypt(ID)))
                If CRCID = CheckID Then
                    If KeyID = CheckKeyID Then
                        KeyIDFound = True
                        Exit For
                    End If
                End If
            Catch
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Rewrites a feature's slot so that it matches the running version, but only when the key's ID
    ''' is in the upgrade table chosen for that feature. On a match it writes the three
    ''' running-version digits to slot bytes 0..2, the table's six bytes to slot bytes 10..15, and
    ''' an incremented counter to main-memory byte 1. If Status is still 0 at the end, AppVerValue
    ''' is raised to the running version plus 0.001, which tells LogIntoUSBKey the upgrade took
    ''' effect; otherwise the caller's value is left as it was.
    ''' </summary>
    Private Sub AutoUpgradeKey(ByRef file As AKSHASP.HaspFile, ByRef FeatureNum As aftHASPProdNumEnum,
                               ByRef AppVerValue As Single, ByRef LocalKeyID As Integer,
                               ByRef FileNum As Integer)

        Dim Status As Integer = 0

        Dim AutoUpdate As Boolean = False
        ' Six-element buffer (indices 0..5) that the chosen table routine fills.
        Dim ByteArray(5) As Byte

        ' Picks the ID table by feature. Numbers without a case here, such as
        ' aftHASPProdNumXStream, the PFA numbers, CST and NSL, leave AutoUpdate False, as do the
        ' two cases that only hold a comment, so nothing is written for them.
        Select Case FeatureNum
            Case aftHASPProdNumEnum.aftHASPProdNumFathom, aftHASPProdNumEnum.aftHASPProdNumArrow,
                aftHASPProdNumEnum.aftHASPProdNumImpulse, aftHASPProdNumEnum.aftHASPProdNumMercury,
                aftHASPProdNumEnum.aftHASPProdNumTitan
                ' The main-program numbers and the single-product numbers further down share this
                ' one table and its six bytes.
                Call AutoUpdateCodesForApp(LocalKeyID, AutoUpdate, ByteArray)
            Case aftHASPProdNumEnum.aftHASPProdNumFthGSC, aftHASPProdNumEnum.aftHASPProdNumAroGSC
                Call AutoUpdateCodesForGSC(LocalKeyID, AutoUpdate, ByteArray)
            Case aftHASPProdNumEnum.aftHASPProdNumFthXTS, aftHASPProdNumEnum.aftHASPProdNumAroXTS
                Call AutoUpdateCodesForXTS(LocalKeyID, AutoUpdate, ByteArray)
            Case aftHASPProdNumEnum.aftHASPProdNumFthAPS, aftHASPProdNumEnum.aftHASPProdNumAroAPS
                Call AutoUpdateCodesForAPS(LocalKeyID, AutoUpdate, ByteArray)
            Case aftHASPProdNumEnum.aftHASPProdNumFthANS, aftHASPProdNumEnum.aftHASPProdNumAroANS
                Call AutoUpdateCodesForANS(LocalKeyID, AutoUpdate, ByteArray)
            Case aftHASPProdNumEnum.aftHASPProdNumFthSSL, aftHASPProdNumEnum.aftHASPProdNumImpSSL
                Call AutoUpdateCodesForSSL(LocalKeyID, AutoUpdate, ByteArray)

            Case aftHASPProdNumEnum.aftHASPProdNumChempakData
                'No user info on this feature

            Case aftHASPProdNumEnum.aftHASPProdNumEUS, aftHASPProdNumEnum.aftHASPProdNumSteamCalc,
                aftHASPProdNumEnum.aftHASPProdNumCPViewer, aftHASPProdNumEnum.aftHASPProdNumCPAddin
                Call AutoUpdateCodesForApp(LocalKeyID, AutoUpdate, ByteArray)

            Case aftHASPProdNumEnum.aftHASPProdNumFathomStudent
                'Nothing

        End Select

        ' Trace of the feature name and the version LogIntoUSBKey read from the key, before any
        ' write.
        If GlobalDeclarations.DebugTokens Then
            PrintLine(FileNum, "  App/Module   = " & GetNameFromApp(FeatureNum) _
                & " " & Format(AppVerValue, "#0.0"))
            PrintLine(FileNum, "  AutoUpdate   = " & ToSTR(AutoUpdate))
        End If

        ' Nothing on the key is touched unless the ID was found in a counted table entry.
        If AutoUpdate = False Then Exit Sub

        Dim StartLoc As Integer
        Dim VerStr As String
        Dim i As Integer
        Dim bvalue As Byte
        Dim Status1 As Integer

        ' Builds the three version digits. Format with "00.0" pads to two integer digits, then the
        ' decimal symbol given by GetDecimalSymbol is removed. Example: version 5.2 gives "05.2"
        ' and then "052"; version 12.0 gives "120". CheckForKeyInUse later drops the leading 0
        ' when it turns these digits back into text.
        VerStr = Format(GetAppVersion(), "00.0")
        VerStr = ReplaceStringWithString(VerStr, GetDecimalSymbol, "", False)
        ' Same slot offset that LogIntoUSBKey used to read the version, so the write lands on the
        ' bytes that were found to be out of date.
        StartLoc = GetMemoryOffsetFromApp(FeatureNum)

        'Write the version numbers to the physical USB key
        For i = 0 To 2
            ' Each digit is stored as its character code at slot bytes 0, 1 and 2.
            file.FilePos = (StartLoc + i) * file.TypeSize(HaspFileType.HaspFileTypeByte)
            bvalue = AFTtoAsc(VerStr.Substring(i, 1))
            Status1 = file.WriteByte(bvalue)
            If Status1 <> 0 Then
                If GlobalDeclarations.DebugTokens Then
                    PrintLine(FileNum, "Failed to write to memory location " & ToSTR(StartLoc + i) & ".")
                    Status = 1
                End If
            End If
        Next

        'Write the codes to the physical USB Key
        StartLoc = StartLoc + 10
        ' Writes ByteArray(0..5) at StartLoc + 0..5, which after the shift of 10 are slot bytes
        ' 10..15.
        For i = 1 To 6
            file.FilePos = (StartLoc + i - 1) * file.TypeSize(HaspFileType.HaspFileTypeByte)
            Status1 = file.WriteByte(ByteArray(i - 1))
            If Status1 <> 0 Then
                If GlobalDeclarations.DebugTokens Then
                    PrintLine(FileNum, "Failed to write to memory location " & ToSTR(StartLoc + i - 1) & ".")
                    Status = 2
                End If
            End If
        Next

        'Increment the number of users
        StartLoc = 1
        ' Byte 1 of main memory lies outside every feature slot and is incremented on each
        ' successful upgrade of any feature.
        file.FilePos = StartLoc * file.TypeSize(HaspFileType.HaspFileTypeByte)
        Dim hspdata As AKSHASP.HaspData = file.ReadByte()
        Dim NumUsers As Integer = hspdata.Integer + 1
        ' The value wraps from 255 back to 1, not to 0, so it fits in a byte and never returns to
        ' zero. Example: 255 + 1 = 256 becomes 1.
        If NumUsers > 255 Then NumUsers = 1

        ' FilePos is not set again after the read, so the write is issued with the position last
        ' set to byte 1.
        Status1 = file.WriteByte(CByte(NumUsers))
        If Status1 <> 0 Then
            If GlobalDeclarations.DebugTokens Then
                PrintLine(FileNum, "Failed to write to update number (" & ToSTR(NumUsers) & ").")
                Status = 2
            End If
        End If

        If Status = 0 Then
            ' The +0.001 matches the margin LogIntoUSBKey adds when it reads the key, so the
            ' caller's test AppVerValue < AppVerRunning no longer holds for the same running
            ' version. Example: running 5.2 gives 5.201.
            AppVerValue = GetAppVersion() + 0.001
            If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Upgraded Ver = " & Format(AppVerValue - 0.001, "#0.0"))
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Disables a key whose ID is in the InvalidKeyList table. It writes 2 to main-memory byte 2,
    ''' zeroes main memory from byte 16 to byte 1263, and writes 255 to license bytes 0..447. For an
    ''' ID not in the list it returns at once and leaves OKToProceed as the caller set it. For a
    ''' listed ID it sets OKToProceed to False, which LogIntoUSBKey reports as aftHASPErrorKeyWiped.
    ''' </summary>
    Private Sub CheckForInvalidKey(ByRef LocalKey As AKSHASP.Hasp, ByRef CheckID As Integer,
                                         ByRef FileNum As Integer, ByRef OKToProceed As Boolean)

        ' The table lookup runs before anything else, so an unlisted key costs only the table scan
        ' and is never written to.
        Dim KeyHasInvalidID As Boolean = InvalidKeyList(CheckID)
        Dim hkey As AKSHASP.HaspFile
        Dim StartLoc1 As Integer
        Dim EndLoc1 As Integer
        Dim i As Integer

        If KeyHasInvalidID = False Then Exit Sub

        OKToProceed = False
        If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  KeyID On List= " & ToSTR(CheckID))

        'Get the main memory
        hkey = LocalKey.GetFile(HaspFileID.HASPFILEID_MAIN)

        'Set byte #2 to INACTIVE
        StartLoc1 = 2
        ' Byte 2 is the status byte that LogIntoUSBKey requires to be 1; writing 2 makes every
        ' later full check report the key as inactive.
        hkey.FilePos = StartLoc1 * hkey.TypeSize(HaspFileType.HaspFileTypeByte)
        If Not hkey.IsLoggedIn Then
            If GlobalDeclarations.DebugTokens Then
                PrintLine(FileNum, "  Is Logged In = False")
                Exit Sub
            End If
        End If

        Dim bvalue As Byte = 2
        Dim Status1 As Integer = hkey.WriteByte(bvalue)
        If Status1 <> 0 Then
            If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Error writing status.")
        End If

        'Invalidate all ID pairs
        StartLoc1 = 16
        ' EndLoc1 = 1279 - 16 = 1263. Every slot from GetMemoryOffsetFromApp starts between 16 and
        ' 1184, and byte 15 of the highest slot is 1199, so this range clears all version digits
        ' and encrypted profiles while leaving header bytes 0..15 as they are.
        EndLoc1 = 1279 - StartLoc1
        For i = StartLoc1 To EndLoc1
            hkey.FilePos = i * hkey.TypeSize(HaspFileType.HaspFileTypeByte)
            bvalue = 0
            Status1 = hkey.WriteByte(bvalue)
            If Status1 <> 0 Then
                If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Error main" _
                                                                 & " at byte #" & ToSTR(i))
            End If
        Next
        hkey = Nothing

        'Invalidate the software licenses
        hkey = LocalKey.GetFile(HaspFileID.HASPFILEID_LICENSE)
        StartLoc1 = 0
        ' (8 * 56) - 1 = 447, so 448 license bytes are overwritten. The highest license byte
        ' CheckForKeyInUse can reach, for feature 74, is (74 - 1) * 4 = 292.
        EndLoc1 = (8 * 56) - 1
        If Not hkey.IsLoggedIn Then
            If GlobalDeclarations.DebugTokens Then
                PrintLine(FileNum, "  License Is Logged In = False")
                Exit Sub
            End If
        End If
        For i = StartLoc1 To EndLoc1
            hkey.FilePos = i * hkey.TypeSize(HaspFileType.HaspFileTypeByte)
            ' 255 is outside the 1..254 range that CheckForKeyInUse accepts, so every feature then
            ' reads as having 0 users.
            bvalue = 255
            Status1 = hkey.WriteByte(bvalue)
            If Status1 <> 0 Then
                If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Error main" _
                                                                 & " at byte #" & ToSTR(i))
            End If
        Next
        hkey = Nothing

    End Sub

    ''' <summary>
    ''' Checks one feature on the USB key and reports through CheckStatus, USBKeyErrorCode,
    ''' ReturnMessage, KeyType, NumNetUsers and ProdSerialNum. CheckType 0 logs in afresh, records
    ''' the key ID, and on success keeps the session in a module field. CheckType 2 also logs in
    ''' afresh but skips the ID comparison. Any other value reuses the stored session and compares
    ''' the key ID with the recorded one. GetKeyInfo enables the XML, header, ID-checksum and
    ''' blocked-key checks; the version, upgrade and encrypted-profile checks run in every case.
    ''' </summary>
    Friend Sub LogIntoUSBKey(ByRef CheckType As Integer,
                             ByRef FeatureNum As aftHASPProdNumEnum, ByRef ReturnMessage As String,
                             ByRef CheckStatus As cccheckEnum, ByRef USBKeyErrorCode As Integer,
                             ByRef KeyType As aftHASPKeyType, ByRef NumNetUsers As Integer,
                             ByRef ProdSerialNum As Integer, ByRef GetKeyInfo As Boolean)

        ' In EXE mode a runtime error in any statement is skipped and execution goes on with the
        ' next one. Later steps therefore rely on OKToProceed and the status values, not on
        ' exceptions, to stop.
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        Dim StatusValue As Integer
        Dim haspKey As AKSHASP.Hasp
        Dim haspData As AKSHASP.HaspData
        Dim StartLoc As Integer
        Dim Status As Integer
        Dim ByteValue As Integer
        Dim ByteString As String
        Dim StrValue As String
        Dim haspFeature As AKSHASP.HaspFeature
        Dim haspLegacy As AKSHASP.HaspLegacy
        Dim MaxUsers As Integer
        Dim xmlDoc As System.Xml.XmlDocument
        Dim xmlNodeList As System.Xml.XmlNodeList
        Dim OKToProceed As Boolean
        Dim AppFeatureString As String
        Dim AppNumString As String
        Dim NumNetUsersString As String
        Dim AppVerValue As Single
        Dim CheckID As Integer
        Dim CheckIDString As String
        Dim CheckIDInteger As Integer
        Dim SavedKeyID As Integer
        Dim haspFile As AKSHASP.HaspFile
        Dim AppVerStrCode As String
        Dim RtrnError As aftHASPErrorEnum
        Dim AppVerRunning As Single
        Dim ErrCnt As Integer
        Dim VerStrCode As String
        Dim i As Integer
        Dim FileNum As Integer
        Dim DecryptString As String
        Dim DecryptError As String
        Dim ModuleVer As Single

        ' Writes a first trace line and closes the file; the file is opened again further down for
        ' the rest of the trace.
        If GlobalDeclarations.DebugTokens Then
            FileNum = FreeFile()
            FileOpen(FileNum, BuildFilePath("Token.dbg", 1), OpenMode.Append)
            PrintLine(FileNum, "  In LogIntoUSBKey")
            FileClose(FileNum)
        End If

        ' A full check forgets the key ID saved for the feature's group, so the ID read below
        ' replaces it. Other check types load that saved ID into SavedKeyID. Numbers not listed
        ' here leave SavedKeyID at 0, which turns the mismatch test off.
        If CheckType = 0 Then
            Select Case FeatureNum
                Case aftHASPProdNumEnum.aftHASPProdNumFathom, aftHASPProdNumEnum.aftHASPProdNumArrow,
                    aftHASPProdNumEnum.aftHASPProdNumImpulse, aftHASPProdNumEnum.aftHASPProdNumMercury,
                    aftHASPProdNumEnum.aftHASPProdNumTitan, aftHASPProdNumEnum.aftHASPProdNumXStream
                    USBKeyID = 0
                Case aftHASPProdNumEnum.aftHASPProdNumFthGSC, aftHASPProdNumEnum.aftHASPProdNumAroGSC
                    USBKeyIDGST = 0
                Case aftHASPProdNumEnum.aftHASPProdNumFthXTS, aftHASPProdNumEnum.aftHASPProdNumAroXTS
                    USBKeyIDXTS = 0
                Case aftHASPProdNumEnum.aftHASPProdNumFthSSL, aftHASPProdNumEnum.aftHASPProdNumImpSSL
                    USBKeyIDSSL = 0
                Case aftHASPProdNumEnum.aftHASPProdNumXtrPFA, aftHASPProdNumEnum.aftHASPProdNumImpPFA
                    USBKeyIDPFA = 0
                Case aftHASPProdNumEnum.aftHASPProdNumFthAPS, aftHASPProdNumEnum.aftHASPProdNumAroAPS
                    USBKeyIDAPS = 0
                Case aftHASPProdNumEnum.aftHASPProdNumFthANS, aftHASPProdNumEnum.aftHASPProdNumAroANS
                    USBKeyIDANS = 0
                Case aftHASPProdNumEnum.aftHASPProdNumChempakData
                    USBKeyIDCPData = 0
            End Select
        Else
            Select Case FeatureNum
                Case aftHASPProdNumEnum.aftHASPProdNumFathom, aftHASPProdNumEnum.aftHASPProdNumArrow,
                    aftHASPProdNumEnum.aftHASPProdNumImpulse, aftHASPProdNumEnum.aftHASPProdNumMercury,
                    aftHASPProdNumEnum.aftHASPProdNumTitan, aftHASPProdNumEnum.aftHASPProdNumXStream
                    SavedKeyID = USBKeyID
                Case aftHASPProdNumEnum.aftHASPProdNumFthGSC, aftHASPProdNumEnum.aftHASPProdNumAroGSC
                    SavedKeyID = USBKeyIDGST
                Case aftHASPProdNumEnum.aftHASPProdNumFthXTS, aftHASPProdNumEnum.aftHASPProdNumAroXTS
                    SavedKeyID = USBKeyIDXTS
                Case aftHASPProdNumEnum.aftHASPProdNumFthSSL, aftHASPProdNumEnum.aftHASPProdNumImpSSL
                    SavedKeyID = USBKeyIDSSL
                Case aftHASPProdNumEnum.aftHASPProdNumXtrPFA, aftHASPProdNumEnum.aftHASPProdNumImpPFA
                    SavedKeyID = USBKeyIDPFA
                Case aftHASPProdNumEnum.aftHASPProdNumFthAPS, aftHASPProdNumEnum.aftHASPProdNumAroAPS
                    SavedKeyID = USBKeyIDAPS
                Case aftHASPProdNumEnum.aftHASPProdNumFthANS, aftHASPProdNumEnum.aftHASPProdNumAroANS
                    SavedKeyID = USBKeyIDANS
                Case aftHASPProdNumEnum.aftHASPProdNumChempakData
                    SavedKeyID = USBKeyIDCPData
            End Select
        End If

        ' RtrnError records the first specific failure. Later steps run only while OKToProceed
        ' stays True, and the final CheckStatus is derived from RtrnError alone.
        RtrnError = aftHASPErrorEnum.aftHASPErrorNone
        StartLoc = 30
        ReturnMessage = ""

        ' Outside EXE mode, in a demo, or in the viewer build, the key is never contacted and the
        ' feature is reported as found. USBKeyErrorCode, KeyType, NumNetUsers and ProdSerialNum
        ' keep whatever the caller passed.
        If GlobalDeclarations.EXE_Mode = False Or DemoType > 0 Or ViewerVersion = True Then
            'When in demo mode do not allow running this code or access the server key

            CheckStatus = cccheckEnum.cccheckTokenFound

        Else

            On Error Resume Next
            CheckStatus = cccheckEnum.cccheckNoToken
            Err.Clear()

            ' OKToProceed gates every later step; once it is False, only the result mapping, the
            ' logout and the trace still run.
            OKToProceed = True

            If GlobalDeclarations.DebugTokens Then
                ' The trace file stays open from here until the FileClose near the end of this
                ' branch, and every PrintLine below writes to FileNum.
                FileNum = FreeFile()
                FileOpen(FileNum, BuildFilePath("Token.dbg", 1), OpenMode.Append)
                Select Case FeatureNum
                    Case aftHASPProdNumEnum.aftHASPProdNumFathom, aftHASPProdNumEnum.aftHASPProdNumArrow,
                        aftHASPProdNumEnum.aftHASPProdNumImpulse, aftHASPProdNumEnum.aftHASPProdNumMercury,
                        aftHASPProdNumEnum.aftHASPProdNumTitan, aftHASPProdNumEnum.aftHASPProdNumXStream
                        PrintLine(FileNum, "===== Looking for the application on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumFthCST, aftHASPProdNumEnum.aftHASPProdNumAroCST
                        PrintLine(FileNum, "===== Looking for the CST Module on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumFthGSC, aftHASPProdNumEnum.aftHASPProdNumAroGSC
                        PrintLine(FileNum, "===== Looking for the GSC Module on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumFthXTS, aftHASPProdNumEnum.aftHASPProdNumAroXTS
                        PrintLine(FileNum, "===== Looking for the XTS Module on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumFthSSL, aftHASPProdNumEnum.aftHASPProdNumImpSSL
                        PrintLine(FileNum, "===== Looking for the SSL Module on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumXtrPFA, aftHASPProdNumEnum.aftHASPProdNumImpPFA
                        PrintLine(FileNum, "===== Looking for the PFA Module on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumFthAPS, aftHASPProdNumEnum.aftHASPProdNumAroAPS
                        PrintLine(FileNum, "===== Looking for the APS Module on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumFthANS, aftHASPProdNumEnum.aftHASPProdNumAroANS
                        PrintLine(FileNum, "===== Looking for the ANS Module on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumFthNSL
                        PrintLine(FileNum, "===== Looking for the NSL Module on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumChempakData
                        PrintLine(FileNum, "===== Looking for the Chempak data on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumEUS, aftHASPProdNumEnum.aftHASPProdNumSteamCalc,
                        aftHASPProdNumEnum.aftHASPProdNumCPViewer, aftHASPProdNumEnum.aftHASPProdNumCPAddin
                        PrintLine(FileNum, "===== Looking for the application on a USB Key =====")
                    Case aftHASPProdNumEnum.aftHASPProdNumFathomStudent

                End Select
                PrintLine(FileNum, "  CheckType   = " & CheckType)
                PrintLine(FileNum, "  FeatureNum  = " & FeatureNum)
            End If

            'Logging into the application feature
            haspApp = New AKSHASP.HaspApplication
            ' A new module-level application object is created for every call that reaches the
            ' key. CheckForKeyInUse uses it, and it is released at the end of this method.
            OKToProceed = True

            If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Looking for feature #" & ToSTR(FeatureNum) & ".")

            ' CheckType 0 and 2 open a new session for the requested program number with the
            ' session-only option; other check types take the session stored by an earlier full
            ' check.
            If CheckType = 0 Or CheckType = 2 Then
                haspFeature = haspApp.FromProgNumFeature(FeatureNum)
                Status = haspFeature.SetOptions(HaspOptions.HASP_SESSION_ONLY, 0)
                ' The SetOptions status only appears in the trace; it does not affect OKToProceed.
                If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  SetOptions   = " & ToSTR(Status))
                haspKey = haspApp.Hasp(haspFeature)
                ' A missing Hasp object stops all further key access with
                ' aftHASPErrorCannotFindKey.
                If haspKey Is Nothing Then
                    If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Error setting key to Feature.")
                    RtrnError = aftHASPErrorEnum.aftHASPErrorCannotFindKey
                    OKToProceed = False
                End If
            Else
                ' Only these numbers have a stored session. The list has to stay in step with the
                ' one at the end of this method, where sessions are saved after a successful full
                ' check.
                Select Case FeatureNum
                    Case aftHASPProdNumEnum.aftHASPProdNumFathom
                        haspKey = haspKeyProduct
                    Case aftHASPProdNumEnum.aftHASPProdNumFthGSC
                        haspKey = haspKeyGSC
                    Case aftHASPProdNumEnum.aftHASPProdNumFthXTS
                        haspKey = haspKeyXTS
                    Case aftHASPProdNumEnum.aftHASPProdNumFthSSL
                        haspKey = haspKeySSL
                    Case aftHASPProdNumEnum.aftHASPProdNumFthAPS
                        haspKey = haspKeyAPS
                    Case aftHASPProdNumEnum.aftHASPProdNumFthANS
                        haspKey = haspKeyANS
                    Case aftHASPProdNumEnum.aftHASPProdNumChempakData
                        haspKey = haspKeyChempakData
                    Case aftHASPProdNumEnum.aftHASPProdNumFthNSL
                        'This is a feature so just keep it.
                End Select
            End If

            ' Fresh sessions must log in with the vendor code, and reused sessions must still
            ' report IsLoggedIn. Either failure becomes aftHASPErrorFeatureNotAvailable.
            If CheckType = 0 Or CheckType = 2 Then
                If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Logging into the key.")
                Status = haspKey.Login(vendorCode)
                If Status <> 0 Then
                    If GlobalDeclarations.DebugTokens Then
                        PrintLine(FileNum, "  Feature #" & ToSTR(FeatureNum) & " not available: " _
                                   & StatusCode(Status))
                    End If
                    RtrnError = aftHASPErrorEnum.aftHASPErrorFeatureNotAvailable
                    OKToProceed = False
                Else
                    If GlobalDeclarations.DebugTokens Then
                        PrintLine(FileNum, "  Feature #" & ToSTR(FeatureNum) & " OK")
                    End If
                End If
            Else
                If Not haspKey.IsLoggedIn Then
                    If GlobalDeclarations.DebugTokens Then
                        PrintLine(FileNum, "  Feature #" & ToSTR(FeatureNum) & " not logged in: " _
                                   & StatusCode(Status))
                    End If
                    RtrnError = aftHASPErrorEnum.aftHASPErrorFeatureNotAvailable
                    OKToProceed = False
                End If
            End If


            'Get the key info
            If GetKeyInfo = True Then

                'Getting an XML string with the key specifications
                If OKToProceed = True Then
                    If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Getting the key information.")
                    ' KeyInfo returns an XML description of the key; its haspid and nethasptype
                    ' elements are read below.
                    haspData = haspKey.GetSessionInfo(haspKey.KeyInfo)
                    ' A non-zero status or missing data gives aftHASPErrorCannotGetKeyInfo and
                    ' skips the XML steps.
                    If haspData.Status <> 0 Or haspData Is Nothing Then
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Error getting the key information: " & StatusCode(haspData.Status))
                        End If
                        RtrnError = aftHASPErrorEnum.aftHASPErrorCannotGetKeyInfo
                        OKToProceed = False
                    End If
                End If

                If OKToProceed = True Then
                    'Parsing the XML string to obtain the maximum number of users 
                    If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Reading the key information.")
                    xmlDoc = New System.Xml.XmlDocument
                    ' xmlDoc is reused below for the nethasptype and keycaps/rtc lookups, so it
                    ' must stay loaded until the key type is known.
                    xmlDoc.LoadXml(haspData.String)

                    'Making sure that the key ID is correct
                    If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Reading the key ID.")
                    ' The first haspid node is the key's ID. It becomes CheckID, which feeds the
                    ' ID-checksum, upgrade and blocked-key checks and is returned as
                    ' ProdSerialNum.
                    xmlNodeList = xmlDoc.SelectNodes("hasp_info/keyspec/hasp/haspid")
                    If xmlNodeList Is Nothing Or xmlNodeList.Count = 0 Then
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Error getting the key ID ")
                        End If
                        RtrnError = aftHASPErrorEnum.aftHASPErrorCannotParseXMLData
                        OKToProceed = False
                    Else
                        CheckID = CType(xmlNodeList.Item(0).InnerText, Integer)
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Read Key ID  = " & ToSTR(CheckID))
                            PrintLine(FileNum, "  Saved Key ID = " & ToSTR(SavedKeyID))
                        End If
                        ' A full check records the ID for its feature group. A reuse check rejects
                        ' a different key with aftHASPErrorKeyIDMismatch only when a non-zero ID
                        ' was recorded.
                        If CheckType = 0 Then
                            'Saving the ID number for later use
                            'This is so that keys can be upgraded automatically
                            Select Case FeatureNum
                                Case aftHASPProdNumEnum.aftHASPProdNumFathom, aftHASPProdNumEnum.aftHASPProdNumArrow,
                                    aftHASPProdNumEnum.aftHASPProdNumImpulse, aftHASPProdNumEnum.aftHASPProdNumMercury,
                                    aftHASPProdNumEnum.aftHASPProdNumTitan, aftHASPProdNumEnum.aftHASPProdNumXStream
                                    USBKeyID = CheckID
                                Case aftHASPProdNumEnum.aftHASPProdNumFthGSC, aftHASPProdNumEnum.aftHASPProdNumAroGSC
                                    USBKeyIDGST = CheckID
                                Case aftHASPProdNumEnum.aftHASPProdNumFthXTS, aftHASPProdNumEnum.aftHASPProdNumAroXTS
                                    USBKeyIDXTS = CheckID
                                Case aftHASPProdNumEnum.aftHASPProdNumFthSSL, aftHASPProdNumEnum.aftHASPProdNumImpSSL
                                    USBKeyIDSSL = CheckID
                                Case aftHASPProdNumEnum.aftHASPProdNumXtrPFA, aftHASPProdNumEnum.aftHASPProdNumImpPFA
                                    USBKeyIDPFA = CheckID
                                Case aftHASPProdNumEnum.aftHASPProdNumFthAPS, aftHASPProdNumEnum.aftHASPProdNumAroAPS
                                    USBKeyIDAPS = CheckID
                                Case aftHASPProdNumEnum.aftHASPProdNumFthANS, aftHASPProdNumEnum.aftHASPProdNumAroANS
                                    USBKeyIDANS = CheckID
                                Case aftHASPProdNumEnum.aftHASPProdNumChempakData
                                    USBKeyIDCPData = CheckID
                            End Select
                        ElseIf CheckType = 2 Then
                            'The saved value is set when doing a full check at startup
                            'The key ID is checked later as a check-in is done instead of
                            'a check-out.
                        ElseIf CheckID <> SavedKeyID And SavedKeyID > 0 Then
                            RtrnError = aftHASPErrorEnum.aftHASPErrorKeyIDMismatch
                            OKToProceed = False
                        End If
                    End If
                End If

                'Get the max number of users
                If OKToProceed = True Then
                    If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Getting the key type.")
                    ' nethasptype gives the number of network seats. UNLIMITED counts as 250. Zero
                    ' means a stand-alone key: time-limited if a keycaps/rtc node exists,
                    ' otherwise aftHASPKeyTypeMax. The values 10 and 50 have their own types, and
                    ' any other count, 5 for example, maps to aftHASPKeyTypeNet250. A missing node
                    ' stops the check without setting RtrnError, which is later turned into
                    ' aftHASPErrorGeneralKeyReading.
                    xmlNodeList = xmlDoc.SelectNodes("hasp_info/keyspec/hasp/nethasptype")
                    If xmlNodeList Is Nothing Or xmlNodeList.Count = 0 Then
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Error getting the key type ")
                        End If
                        OKToProceed = False
                    Else
                        StrValue = CType(xmlNodeList.Item(0).InnerText, String)
                        If ToUpperAFT(StrValue).Trim = "UNLIMITED" Then
                            MaxUsers = 250
                        Else
                            MaxUsers = CType(StrValue, Integer)
                        End If
                        If MaxUsers = 0 Then
                            xmlNodeList = xmlDoc.SelectNodes("hasp_info/keyspec/keycaps/rtc")

                            If xmlNodeList Is Nothing Or xmlNodeList.Count = 0 Then
                                KeyType = aftHASPKeyType.aftHASPKeyTypeMax
                            Else
                                KeyType = aftHASPKeyType.aftHASPKeyTypeTime
                            End If
                        Else
                            If MaxUsers = 10 Then
                                KeyType = aftHASPKeyType.aftHASPKeyTypeNet10
                            ElseIf MaxUsers = 50 Then
                                KeyType = aftHASPKeyType.aftHASPKeyTypeNet50
                            Else
                                KeyType = aftHASPKeyType.aftHASPKeyTypeNet250
                            End If
                        End If
                        If GlobalDeclarations.DebugTokens Then
                            Select Case KeyType
                                Case aftHASPKeyType.aftHASPKeyTypeMax
                                    PrintLine(FileNum, "  Key Type     = single user stand-alone key")
                                Case aftHASPKeyType.aftHASPKeyTypeTime
                                    PrintLine(FileNum, "  Key Type     = time-limited, stand-alone key")
                                Case Else
                                    PrintLine(FileNum, "  Key Type     = " & ToSTR(MaxUsers) & " user network key")
                            End Select
                        End If
                    End If
                End If

                'Get the main memory
                If OKToProceed = True Then
                    ' Main memory starts with header bytes 0..15, ahead of every feature slot.
                    ' These checks use byte 0 (data version), byte 2 (status) and bytes 3 onward
                    ' (ID checksum digits).
                    haspFile = haspKey.GetFile(HaspFileID.HASPFILEID_MAIN)
                    If Not haspFile.IsLoggedIn Then
                        If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Failed to get HaspFile object.")
                        RtrnError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                        OKToProceed = False
                    End If
                End If

                If OKToProceed = True Then
                    StartLoc = 0
                    haspFile.FilePos = StartLoc * haspFile.TypeSize(HaspFileType.HaspFileTypeByte)
                    haspData = haspFile.ReadByte
                    If haspData.Status <> 0 Then
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Error getting byte #" & ToSTR(StartLoc) _
                                      & " from key data version: " & StatusCode(haspData.Status))
                        End If
                        RtrnError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                        OKToProceed = False
                    Else
                        ' Byte 0 is kept in ByteValue only for the test that follows: the
                        ' ID-checksum bytes are checked only when it is 2 or more.
                        ByteValue = haspData.Integer
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Key Data     = " & ToSTR(ByteValue))
                        End If
                    End If
                End If

                If OKToProceed = True Then
                    StartLoc = 2
                    haspFile.FilePos = StartLoc * haspFile.TypeSize(HaspFileType.HaspFileTypeByte)
                    haspData = haspFile.ReadByte
                    If haspData.Status <> 0 Then
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Error getting byte #" & ToSTR(StartLoc) _
                                      & " from active status: " & StatusCode(haspData.Status))
                        End If
                        RtrnError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                        OKToProceed = False
                    Else
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Key Status   = " & ToSTR(haspData.Integer))
                        End If
                        ' Only status 1 is accepted. CheckForInvalidKey writes 2 here, so a wiped
                        ' key fails at this point on every later run.
                        If haspData.Integer <> 1 Then
                            RtrnError = aftHASPErrorEnum.aftHASPErrorInactiveKey
                            OKToProceed = False
                        End If
                    End If
                End If

                'Getting the ID pairs
                If OKToProceed = True And CheckType = 0 And ByteValue >= 2 Then
                    CheckIDString = ToSTR(CheckID)
                    CheckIDInteger = Math.Abs(GetCRCValue(CheckIDString))
                    ByteString = ToSTR(CheckIDInteger)
                    ErrCnt = 0
                    Do While Not String.IsNullOrEmpty(ByteString)
                        If ByteString.Length = 1 Then
                            ByteValue = CInteger(ByteString)
                            ByteString = ""
                        Else
                            ByteValue = CInteger(ByteString.Substring(ByteString.Length - 2))
                            ByteString = ByteString.Substring(0, ByteString.Length - 2)
                        End If
                        ErrCnt = ErrCnt + 1
                        ' A non-negative Integer has at most ten decimal digits, so at most five
                        ' chunks are produced and this empty branch is not reached.
                        If ErrCnt > 6 Then
                            'This will never happen
                        Else
                            StartLoc = 3
                            ' Chunk 1 is compared with byte 3, chunk 2 with byte 4, and so on.
                            haspFile.FilePos = (StartLoc + ErrCnt - 1) * haspFile.TypeSize(HaspFileType.HaspFileTypeByte)
                            haspData = haspFile.ReadByte
                            If haspData.Status <> 0 Then
                                If GlobalDeclarations.DebugTokens Then
                                    PrintLine(FileNum, "  Error getting byte #" & ToSTR(ErrCnt) _
                                              & " from KeyID: " & StatusCode(haspData.Status))
                                End If
                                RtrnError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                                OKToProceed = False
                            Else
                                If GlobalDeclarations.DebugTokens Then
                                    PrintLine(FileNum, "  ID Pair(" & ToSTR(ErrCnt) _
                                              & ")   = " & ToSTR(haspData.Integer) & ", " & ToSTR(ByteValue))
                                End If
                                If haspData.Integer <> ByteValue Then
                                    RtrnError = aftHASPErrorEnum.aftHASPErrorKeyIDInvalid
                                    OKToProceed = False
                                End If
                            End If
                        End If
                        ' Stops at the first unreadable or mismatching byte; bytes beyond the
                        ' number of chunks are never read.
                        If OKToProceed = False Then Exit Do
                    Loop
                End If

                'Making sure we can't run on a wiped key (this shouldn't happen!)
                If OKToProceed = True And CheckType = 0 Then
                    ' Only main-program and single-product numbers are looked up in the blocked
                    ' list. Module numbers have no case here and pass with OKToProceed unchanged.
                    Select Case FeatureNum
                        Case aftHASPProdNumEnum.aftHASPProdNumFathom, aftHASPProdNumEnum.aftHASPProdNumArrow,
                            aftHASPProdNumEnum.aftHASPProdNumImpulse, aftHASPProdNumEnum.aftHASPProdNumMercury,
                            aftHASPProdNumEnum.aftHASPProdNumTitan, aftHASPProdNumEnum.aftHASPProdNumXStream
                            Call CheckForInvalidKey(haspKey, CheckID, FileNum, OKToProceed)
                        Case aftHASPProdNumEnum.aftHASPProdNumEUS, aftHASPProdNumEnum.aftHASPProdNumSteamCalc,
                            aftHASPProdNumEnum.aftHASPProdNumCPViewer, aftHASPProdNumEnum.aftHASPProdNumCPAddin
                            Call CheckForInvalidKey(haspKey, CheckID, FileNum, OKToProceed)
                        Case aftHASPProdNumEnum.aftHASPProdNumFathomStudent
                            'Nothing
                        Case aftHASPProdNumEnum.aftHASPProdNumChempakData
                            'Nothing
                    End Select
                    ' OKToProceed was True on entry to this block, so a False value here can only
                    ' come from CheckForInvalidKey.
                    If OKToProceed = False Then RtrnError = aftHASPErrorEnum.aftHASPErrorKeyWiped
                End If

                xmlDoc = Nothing
                If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  OKToProceed  = " & ToSTR(OKToProceed))
            End If

            If OKToProceed = True Then

                'Get app version from the key
                If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Getting version information.")
                ' Main memory is fetched again, so this path also works when GetKeyInfo is False
                ' and the header checks above were skipped.
                haspFile = haspKey.GetFile(HaspFileID.HASPFILEID_MAIN)
                If Not haspFile.IsLoggedIn Then
                    If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Failed to get HaspFile object main memory.")
                    RtrnError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                    OKToProceed = False
                End If
            End If

            If OKToProceed = True Then
                ' A failed size query is retried once after Delay(5) before it is treated as a key
                ' reading error.
                haspData = haspFile.FileSize
                If haspData.Status <> 0 Then
                    If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Failed to determine file size the first time.")
                    haspData = Nothing
                    Delay(5)
                    haspData = haspFile.FileSize
                    If haspData.Status <> 0 Then
                        If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Failed to determine file size.")
                        RtrnError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                        OKToProceed = False
                    End If
                End If
                If OKToProceed = True Then
                    StartLoc = GetMemoryOffsetFromApp(FeatureNum)
                    If GlobalDeclarations.DebugTokens Then
                        PrintLine(FileNum, "  Key ML       = " & ToSTR(StartLoc) & ", " _
                                      & Convert.ToString(StartLoc, 16).ToUpper & "h")
                    End If
                    ' GetMemoryOffsetFromApp returns 0 for a number with no slot, such as
                    ' aftHASPProdNumFathomStudent. Offset 0 would overlap the header, so it is
                    ' treated as a reading error.
                    If StartLoc = 0 Then
                        RtrnError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                        OKToProceed = False
                    End If
                End If
            End If

            If OKToProceed = True Then

                'Read the version number of the key
                Select Case FeatureNum
                    ' AppNumString starts as a two-digit program number and gets the three stored
                    ' version characters appended; for example, "07" followed by "052" gives
                    ' "07052". aftHASPProdNumChempakData uses the fixed prefix "10" and a running
                    ' version of 1 instead.
                    Case aftHASPProdNumEnum.aftHASPProdNumChempakData
                        'No user info on this feature
                        AppNumString = "10"
                        AppVerRunning = 1
                    Case Else
                        AppNumString = Format(GetAppNumber(), "00")
                        AppVerRunning = GetAppVersion()
                End Select

                For i = 1 To 3
                    ' Slot bytes 0..2 are appended as characters in the order stored, without the
                    ' leading-zero and dot handling that CheckForKeyInUse applies.
                    haspFile.FilePos = (StartLoc + (i - 1)) * haspFile.TypeSize(HaspFileType.HaspFileTypeByte)
                    haspData = haspFile.ReadByte
                    ' A failed version read ends the loop with a reading error and leaves
                    ' AppNumString incomplete.
                    If haspData.Status <> 0 Then
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Error getting byte #" & ToSTR(i) _
                                       & " from version: " & StatusCode(haspData.Status))
                        End If
                        RtrnError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                        OKToProceed = False
                        Exit For
                    Else
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Ver byte #" & ToSTR(i) & "  = " _
                                       & Convert.ToChar(haspData.Long) & ", " & ToSTR(haspData.Long))
                        End If
                        AppNumString = AppNumString & Convert.ToChar(haspData.Long)
                    End If
                Next

            End If

            If OKToProceed = True Then
                ' The 0.001 margin keeps a key that stores exactly the running version from
                ' comparing lower because of Single rounding.
                AppVerValue = GetAppVersion(AppNumString) + 0.001
                If AppVerValue < AppVerRunning Then
                    If GlobalDeclarations.DebugTokens Then
                        PrintLine(FileNum, "  *** Version Error ***")
                        PrintLine(FileNum, "  AppVerVal    = " & ToSTR(AppVerValue))
                        PrintLine(FileNum, "  AppVerStr    = " & AppNumString)
                        PrintLine(FileNum, "  AppVerRun    = " & ToSTR(AppVerRunning))
                    End If

                    'Upgrade app only
                    Dim TempVer As Single = AppVerValue
                    ' TempVer keeps the key's version from before the upgrade. AutoUpgradeKey
                    ' raises AppVerValue only if it rewrote the slot, so an older key that cannot
                    ' be upgraded ends below as aftHASPErrorWrongVersion.
                    Call AutoUpgradeKey(haspFile, FeatureNum, AppVerValue, CheckID, FileNum)

                    'Try to upgrade modules
                    If AppVerValue < AppVerRunning Then
                        RtrnError = aftHASPErrorEnum.aftHASPErrorWrongVersion
                        OKToProceed = False
                    ElseIf FeatureNum = aftHASPProdNumEnum.aftHASPProdNumFathom Then
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Trying to Upgrade Modules")
                        End If
                        'Try to upgrade GSC module
                        ModuleVer = TempVer
                        Call AutoUpgradeKey(haspFile, aftHASPProdNumEnum.aftHASPProdNumFthGSC, ModuleVer, CheckID, FileNum)

                        'Try to upgrade XTS module
                        ModuleVer = TempVer
                        Call AutoUpgradeKey(haspFile, aftHASPProdNumEnum.aftHASPProdNumFthXTS, ModuleVer, CheckID, FileNum)

                        'Try to upgrade SSL module
                        ModuleVer = TempVer
                        Call AutoUpgradeKey(haspFile, aftHASPProdNumEnum.aftHASPProdNumFthSSL, ModuleVer, CheckID, FileNum)

                        'Try to upgrade APS module
                        ModuleVer = TempVer
                        Call AutoUpgradeKey(haspFile, aftHASPProdNumEnum.aftHASPProdNumFthAPS, ModuleVer, CheckID, FileNum)

                        'Try to upgrade ANS module
                        ModuleVer = TempVer
                        Call AutoUpgradeKey(haspFile, aftHASPProdNumEnum.aftHASPProdNumFthANS, ModuleVer, CheckID, FileNum)
                    ElseIf FeatureNum = aftHASPProdNumEnum.aftHASPProdNumArrow Then
                        'Try to upgrade modules
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Trying to Upgrade Modules")
                        End If
                        'Try to upgrade GSC module
                        ModuleVer = TempVer
                        ' For aftHASPProdNumArrow only the GSC, APS and ANS module numbers are
                        ' offered the upgrade.
                        Call AutoUpgradeKey(haspFile, aftHASPProdNumEnum.aftHASPProdNumAroGSC, ModuleVer, CheckID, FileNum)

                        'Try to upgrade APS module
                        ModuleVer = TempVer
                        Call AutoUpgradeKey(haspFile, aftHASPProdNumEnum.aftHASPProdNumAroAPS, ModuleVer, CheckID, FileNum)

                        'Try to upgrade ANS module
                        ModuleVer = TempVer
                        Call AutoUpgradeKey(haspFile, aftHASPProdNumEnum.aftHASPProdNumAroANS, ModuleVer, CheckID, FileNum)
                    ElseIf FeatureNum = aftHASPProdNumEnum.aftHASPProdNumImpulse Then
                        'Try to upgrade modules
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Trying to Upgrade Modules")
                        End If
                        'Try to upgrade SSL module
                        ModuleVer = TempVer
                        ' For aftHASPProdNumImpulse only aftHASPProdNumImpSSL is offered the
                        ' upgrade.
                        Call AutoUpgradeKey(haspFile, aftHASPProdNumEnum.aftHASPProdNumImpSSL, ModuleVer, CheckID, FileNum)
                    End If
                End If
            End If

            If OKToProceed = True Then

                'Read the encrypted profile of the key
                If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Getting encrypted information.")
                ' The encrypted profile occupies slot bytes 10..15, the bytes AutoUpgradeKey
                ' writes. VerStrCode is the three-letter feature code followed by three version
                ' characters.
                ByteValue = StartLoc + 10
                VerStrCode = GetAppEncryptString(FeatureNum)
                ' DecryptUSBKeyMemory leaves DecryptError empty only when the encrypted form of
                ' VerStrCode matches the bytes on the key.
                Call DecryptUSBKeyMemory(ByteValue, VerStrCode, haspKey, haspFile, DecryptString, DecryptError)

                'Checking for a higher version
                If Not String.IsNullOrEmpty(DecryptError) Then
                    ' A key newer than the running program holds a profile built from its own
                    ' version, so the check is retried with the last three characters of
                    ' AppNumString. Example: a running code ending in 052 fails against a key that
                    ' stores 060, and the retry uses the same three-letter code followed by 060.
                    If AppVerValue > AppVerRunning Then
                        VerStrCode = VerStrCode.Substring(0, 3) _
                                     & AppNumString.Substring(AppNumString.Length - 3)
                        Call DecryptUSBKeyMemory(ByteValue, VerStrCode, haspKey, haspFile, DecryptString, DecryptError)
                        If GlobalDeclarations.DebugTokens And String.IsNullOrEmpty(DecryptError) Then
                            PrintLine(FileNum, "  Profile for higher version.")
                        End If
                    End If
                End If

                ' If the retry also fails, or no retry applied because the key is not newer, the
                ' check ends with aftHASPErrorInvalidEncrypt.
                If Not String.IsNullOrEmpty(DecryptError) Then
                    If GlobalDeclarations.DebugTokens Then
                        PrintLine(FileNum, "  Error - Encryption profile invalid.")
                        PrintLine(FileNum, "  ReturnError = " & DecryptError)
                    End If
                    RtrnError = aftHASPErrorEnum.aftHASPErrorInvalidEncrypt
                    OKToProceed = False
                Else
                    If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Encryption profile matches.")
                End If

            End If

            'Getting the number of in use versions of the application
            If OKToProceed = True And CheckType = 0 And GetKeyInfo = True Then
                ' Stand-alone and time-limited keys count as one user. Network keys read maxlogins
                ' from the SessionInfo XML, using 1 when the node is missing and -1 when the
                ' session data cannot be read.
                If KeyType = aftHASPKeyType.aftHASPKeyTypeMax _
                    Or KeyType = aftHASPKeyType.aftHASPKeyTypeTime Then
                    MaxUsers = 1
                    If GlobalDeclarations.DebugTokens Then
                        PrintLine(FileNum, "  Max Users    = " _
                                  & ToSTR(MaxUsers) & "  (stand-alone)")
                    End If
                Else
                    haspData = haspKey.GetSessionInfo(haspKey.SessionInfo)
                    If haspData.Status <> 0 Or haspData Is Nothing Then
                        MaxUsers = -1
                        If GlobalDeclarations.DebugTokens Then PrintLine(FileNum, "  Error getting Max Users")
                    Else
                        xmlDoc = New System.Xml.XmlDocument
                        ' A second XML document is loaded from the SessionInfo text, replacing the
                        ' KeyInfo document that is no longer needed.
                        xmlDoc.LoadXml(haspData.String)

                        xmlNodeList = xmlDoc.SelectNodes("hasp_info/feature/maxlogins")
                        If xmlNodeList Is Nothing Or xmlNodeList.Count = 0 Then
                            MaxUsers = 1
                            If GlobalDeclarations.DebugTokens Then
                                PrintLine(FileNum, "  Max Users    = " _
                                          & ToSTR(MaxUsers) & "  (error)")
                            End If
                        Else
                            MaxUsers = CType(xmlNodeList.Item(0).InnerText, Integer)
                            If GlobalDeclarations.DebugTokens Then
                                PrintLine(FileNum, "  Max Users    = " _
                                          & ToSTR(MaxUsers) & "  (network)")
                            End If
                        End If

                        'Setting the idle time
                        If haspKey.HasLegacy Then
                            ' On keys with a legacy interface, the network idle time is set from
                            ' USBNetworkIdleTimeMin. Every failure in this block only appears in
                            ' the trace and never stops the check.
                            haspLegacy = haspKey.GetLegacy()
                            If haspLegacy Is Nothing Then
                                If GlobalDeclarations.DebugTokens Then
                                    PrintLine(FileNum, "  Legacy Obj   = Failed")
                                End If
                            Else
                                If Not haspLegacy.IsLoggedIn Then
                                    If GlobalDeclarations.DebugTokens Then
                                        PrintLine(FileNum, "  Legacy Obj   = Not Logged in")
                                    End If
                                Else
                                    Status = haspLegacy.SetIdleTime(CType(GlobalDeclarations.USBNetworkIdleTimeMin, Short))
                                    If Status <> 0 Then
                                        If GlobalDeclarations.DebugTokens Then
                                            PrintLine(FileNum, "  Legacy Obj   = OK")
                                            PrintLine(FileNum, "  Idletime Set = Failed")
                                        End If
                                    Else
                                        If GlobalDeclarations.DebugTokens Then
                                            PrintLine(FileNum, "  Legacy Obj   = OK")
                                            PrintLine(FileNum, "  Idletime Set = " & ToSTR(GlobalDeclarations.USBNetworkIdleTimeMin))
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            If GlobalDeclarations.DebugTokens Then
                                PrintLine(FileNum, "  Legacy Obj   = False")
                            End If
                        End If
                    End If
                End If
            End If

            If OKToProceed = True And GetKeyInfo = True Then

                'If the key and app do not match then only
                'allow running this version of the program
                If KeyType = aftHASPKeyType.aftHASPKeyTypeMax _
                    And CheckType = 0 _
                    And RtrnError = aftHASPErrorEnum.aftHASPErrorNone Then
                    Select Case FeatureNum
                        Case aftHASPProdNumEnum.aftHASPProdNumFathom, aftHASPProdNumEnum.aftHASPProdNumArrow,
                            aftHASPProdNumEnum.aftHASPProdNumImpulse, aftHASPProdNumEnum.aftHASPProdNumMercury,
                            aftHASPProdNumEnum.aftHASPProdNumTitan, aftHASPProdNumEnum.aftHASPProdNumXStream
                            ' On a single-user stand-alone key, a second running instance of a
                            ' main program is refused. This sets aftHASPErrorAlreadyRunning while
                            ' OKToProceed stays True, and the caller receives it as
                            ' cccheckNoToken.
                            If IsPrevAppRunning() = True Then
                                'Don't allow running this version.
                                ShowMessage("Another instance of " & AFTAppName _
                                    & " is running. Only one can be run with a USB key.",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing,
                                    HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing)
                                RtrnError = aftHASPErrorEnum.aftHASPErrorAlreadyRunning
                            End If
                        Case Else
                            'Run it
                    End Select

                End If

                If KeyType <> aftHASPKeyType.aftHASPKeyTypeMax _
                    And KeyType <> aftHASPKeyType.aftHASPKeyTypeTime And _
                    (CheckType = 0 Or CheckType = 2) _
                    And RtrnError = aftHASPErrorEnum.aftHASPErrorFeatureNotAvailable Then

                    If GlobalDeclarations.DebugTokens Then
                        PrintLine(FileNum, "  Checkin In Use Status")
                    End If

                    CheckForKeyInUse(FeatureNum, AppVerStrCode, AppFeatureString, NumNetUsersString,
                                     ErrCnt)
                    If ErrCnt <> 0 Then
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  In Use Error = " & ToSTR(ErrCnt))
                        End If
                    ElseIf CInteger(NumNetUsersString) = 0 Then
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  No users found on the key")
                        End If
                    ElseIf CInteger(NumNetUsersString) = 255 Then
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  No license found on the key")
                        End If
                    Else
                        AppVerValue = CommonNumbers.CSingle(CommonNumbers.CDecimalRead(AppVerStrCode))
                        If FeatureNum = aftHASPProdNumEnum.aftHASPProdNumChempakData Then
                            'No version, just unlock code
                            If AppVerValue >= 1 Then
                                'Value >= is correct
                                RtrnError = aftHASPErrorEnum.aftHASPErrorInUse
                            End If
                        Else
                            If AppVerValue >= GetAppVersion() - 0.001 Then
                                'Value >= is correct
                                RtrnError = aftHASPErrorEnum.aftHASPErrorInUse
                            End If
                        End If
                        If GlobalDeclarations.DebugTokens Then
                            PrintLine(FileNum, "  Num Users    = " & NumNetUsersString)
                            PrintLine(FileNum, "  Ver String   = " & AppVerStrCode)
                            PrintLine(FileNum, "  Ver Value    = " & ToSTR(AppVerValue))
                            PrintLine(FileNum, "  FeatureError = " & ToSTR(CInt(RtrnError)))
                        End If
                    End If
                End If
            Else
                'Either the key was not found or it's an unlimited key
                If OKToProceed = False And RtrnError = aftHASPErrorEnum.aftHASPErrorNone Then
                    ' A failure that set no specific error, such as a missing nethasptype node, is
                    ' reported as a general reading error, so CheckStatus cannot end as found.
                    RtrnError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                End If
            End If

            ' Only a fully successful CheckType 0 call stores its session for later reuse and
            ' logout.
            If RtrnError = aftHASPErrorEnum.aftHASPErrorNone And CheckType = 0 Then
                Select Case FeatureNum
                    Case aftHASPProdNumEnum.aftHASPProdNumFathom
                        haspKeyProduct = haspKey
                    Case aftHASPProdNumEnum.aftHASPProdNumFthGSC
                        haspKeyGSC = haspKey
                    Case aftHASPProdNumEnum.aftHASPProdNumFthXTS
                        haspKeyXTS = haspKey
                    Case aftHASPProdNumEnum.aftHASPProdNumFthSSL
                        haspKeySSL = haspKey
                    Case aftHASPProdNumEnum.aftHASPProdNumFthAPS
                        haspKeyAPS = haspKey
                    Case aftHASPProdNumEnum.aftHASPProdNumFthANS
                        haspKeyANS = haspKey
                    Case aftHASPProdNumEnum.aftHASPProdNumChempakData
                        haspKeyChempakData = haspKey
                    Case aftHASPProdNumEnum.aftHASPProdNumFthNSL
                        'Do not get the key address again
                End Select
            Else
                ' A failed type 2 or type 0 check logs out its fresh session. Other failures, and
                ' a successful type 2 check, leave the session as it is.
                If CheckType = 2 Then
                    'This is a check for a server shutdown during runtime
                    'Freeing up the key so that it can accepts calls from clients
                    StatusValue = haspKey.Logout
                    If GlobalDeclarations.DebugTokens Then
                        If StatusValue = 0 Then
                            PrintLine(FileNum, "Logout of feature OK")
                        Else
                            PrintLine(FileNum, "Logout of feature ERROR = " & ToSTR(StatusValue))
                        End If
                    End If
                ElseIf CheckType = 0 Then
                    StatusValue = haspKey.Logout
                End If
            End If


            ' Only four error values have their own CheckStatus. Every other error, including
            ' aftHASPErrorAlreadyRunning and aftHASPErrorKeyWiped, becomes cccheckNoToken, and the
            ' exact cause is kept in USBKeyErrorCode.
            If RtrnError = aftHASPErrorEnum.aftHASPErrorNone Then
                CheckStatus = cccheckEnum.cccheckTokenFound
            ElseIf RtrnError = aftHASPErrorEnum.aftHASPErrorWrongVersion Then
                CheckStatus = cccheckEnum.cccheckWrongVersion
            ElseIf RtrnError = aftHASPErrorEnum.aftHASPErrorKeyIDMismatch Then
                CheckStatus = cccheckEnum.cccheckUSBKeyChanged
            ElseIf RtrnError = aftHASPErrorEnum.aftHASPErrorInUse Then
                CheckStatus = cccheckEnum.cccheckExceededUsers
                ' ReturnMessage is filled only for this case; every other result returns the empty
                ' string set at the start.
                ReturnMessage = "A USB key could be found but all licenses may be in use. Please try again later."
            Else
                CheckStatus = cccheckEnum.cccheckNoToken
            End If

            ' Gives callers the exact aftHASPErrorEnum value behind the coarser CheckStatus.
            USBKeyErrorCode = CInt(RtrnError)

            If GlobalDeclarations.DebugTokens Then
                PrintLine(FileNum, "  OKToProceed  = " & ToSTR(OKToProceed))
                PrintLine(FileNum, "  FeatureError = " & ToSTR(CInt(RtrnError)))
                PrintLine(FileNum, "  Returning CheckStatus = " & ToSTR(CInt(CheckStatus)))
                FileClose(FileNum)
            End If

            ' SavedKeyID is never loaded for CheckType 0, so a failed full check returns 0 as
            ' ProdSerialNum. NumNetUsers is written only on success.
            If CheckType = 0 And CheckStatus = cccheckEnum.cccheckTokenFound Then
                NumNetUsers = MaxUsers
                ProdSerialNum = CheckID
            Else
                ProdSerialNum = SavedKeyID
            End If

            'Release memory
            haspKey = Nothing
            haspFile = Nothing
            haspData = Nothing
            xmlDoc = Nothing
            ' Clearing the module-level application object means CheckForKeyInUse needs a new call
            ' here or in ShowUSBKeyDiag before it can run again. Sessions stored in the haspKey
            ' fields are not affected.
            haspApp = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Builds the plain text of a feature's encrypted profile: a three-letter feature code followed
    ''' by three characters of AppVersion starting at index 2. aftHASPProdNumChempakData uses "010"
    ''' instead. A number with no code, such as aftHASPProdNumFathomStudent, leaves AppString as
    ''' Nothing, which concatenates as an empty string, so only the digits are returned.
    ''' LogIntoUSBKey keeps the first three characters when it retries for a newer key, so every
    ''' code must stay exactly three characters long.
    ''' </summary>
    Private Function GetAppEncryptString(ByRef AppNum As aftHASPProdNumEnum) As String

        Dim AppString As String
        Dim NumString As String

        Select Case AppNum
            Case aftHASPProdNumEnum.aftHASPProdNumFathom : AppString = "Fth"
            Case aftHASPProdNumEnum.aftHASPProdNumFthCST : AppString = "FCS"
            Case aftHASPProdNumEnum.aftHASPProdNumFthGSC : AppString = "FGS"
            Case aftHASPProdNumEnum.aftHASPProdNumFthXTS : AppString = "FXT"
            Case aftHASPProdNumEnum.aftHASPProdNumFthSSL : AppString = "FSS"
            Case aftHASPProdNumEnum.aftHASPProdNumFthNSL : AppString = "FNS"
            Case aftHASPProdNumEnum.aftHASPProdNumFthAPS : AppString = "FAP"
            Case aftHASPProdNumEnum.aftHASPProdNumFthANS : AppString = "FAN"

            Case aftHASPProdNumEnum.aftHASPProdNumArrow : AppString = "Aro"
            Case aftHASPProdNumEnum.aftHASPProdNumAroCST : AppString = "ACS"
            Case aftHASPProdNumEnum.aftHASPProdNumAroGSC : AppString = "AGS"
            Case aftHASPProdNumEnum.aftHASPProdNumAroXTS : AppString = "AXT"
            Case aftHASPProdNumEnum.aftHASPProdNumAroAPS : AppString = "AAP"
            Case aftHASPProdNumEnum.aftHASPProdNumAroANS : AppString = "AAN"

            Case aftHASPProdNumEnum.aftHASPProdNumImpulse : AppString = "Imp"
            Case aftHASPProdNumEnum.aftHASPProdNumImpSSL : AppString = "ISS"
            Case aftHASPProdNumEnum.aftHASPProdNumImpPFA : AppString = "IPF"

            Case aftHASPProdNumEnum.aftHASPProdNumXStream : AppString = "Xtr"
            Case aftHASPProdNumEnum.aftHASPProdNumXtrPFA : AppString = "XPF"

            Case aftHASPProdNumEnum.aftHASPProdNumMercury : AppString = "Mrc"

            Case aftHASPProdNumEnum.aftHASPProdNumTitan : AppString = "Ttn"

            Case aftHASPProdNumEnum.aftHASPProdNumChempakData : AppString = "Cpk"

            Case aftHASPProdNumEnum.aftHASPProdNumCPViewer : AppString = "Cpv"
            Case aftHASPProdNumEnum.aftHASPProdNumCPAddin : AppString = "Cpa"

            Case aftHASPProdNumEnum.aftHASPProdNumSteamCalc : AppString = "Stm"

            Case aftHASPProdNumEnum.aftHASPProdNumEUS : AppString = "EUS"

            Case aftHASPProdNumEnum.aftHASPProdNumFathomStudent
                'Not available
        End Select

        If AppNum = aftHASPProdNumEnum.aftHASPProdNumChempakData Then
            'No user info on this feature
            NumString = "010"
        Else
            ' AppVersion must be at least five characters long, or Substring throws.
            NumString = AppVersion.Substring(2, 3)
        End If
        Return AppString & NumString

    End Function

    ''' <summary>
    ''' Returns the display name that AutoUpgradeKey writes to the trace for a feature number.
    ''' Numbers with no case, including aftHASPProdNumFathomStudent, fall through and return
    ''' Nothing.
    ''' </summary>
    Friend Function GetNameFromApp(ByRef AppNum As aftHASPProdNumEnum) As String

        Select Case AppNum
            Case aftHASPProdNumEnum.aftHASPProdNumFathom : Return "Fathom"
            Case aftHASPProdNumEnum.aftHASPProdNumFthCST : Return "Fathom CST"
            Case aftHASPProdNumEnum.aftHASPProdNumFthGSC : Return "Fathom GSC"
            Case aftHASPProdNumEnum.aftHASPProdNumFthXTS : Return "Fathom XTS"
            Case aftHASPProdNumEnum.aftHASPProdNumFthSSL : Return "Fathom SSL"
            Case aftHASPProdNumEnum.aftHASPProdNumFthNSL : Return "Fathom NSL"
            Case aftHASPProdNumEnum.aftHASPProdNumFthAPS : Return "Fathom APS"
            Case aftHASPProdNumEnum.aftHASPProdNumFthANS : Return "Fathom ANS"

            Case aftHASPProdNumEnum.aftHASPProdNumArrow : Return "Arrow"
            Case aftHASPProdNumEnum.aftHASPProdNumAroCST : Return "Arrow CST"
            Case aftHASPProdNumEnum.aftHASPProdNumAroGSC : Return "Arrow GSC"
            Case aftHASPProdNumEnum.aftHASPProdNumAroXTS : Return "Arrow XTS"
            Case aftHASPProdNumEnum.aftHASPProdNumAroAPS : Return "Arrow APS"
            Case aftHASPProdNumEnum.aftHASPProdNumAroANS : Return "Arrow ANS"

            Case aftHASPProdNumEnum.aftHASPProdNumImpulse : Return "Impulse"
            Case aftHASPProdNumEnum.aftHASPProdNumImpSSL : Return "Impulse SSL"
            Case aftHASPProdNumEnum.aftHASPProdNumImpPFA : Return "Impulse PFA"

            Case aftHASPProdNumEnum.aftHASPProdNumXStream : Return "xStream"
            Case aftHASPProdNumEnum.aftHASPProdNumXtrPFA : Return "xStream PFA"

            Case aftHASPProdNumEnum.aftHASPProdNumMercury : Return "Mercury"

            Case aftHASPProdNumEnum.aftHASPProdNumTitan : Return "Titan"

            Case aftHASPProdNumEnum.aftHASPProdNumChempakData : Return "Chempak Data"

            Case aftHASPProdNumEnum.aftHASPProdNumCPViewer : Return "Chempak Viewer"
            Case aftHASPProdNumEnum.aftHASPProdNumCPAddin : Return "Chempak Add-in"

            Case aftHASPProdNumEnum.aftHASPProdNumSteamCalc : Return "SteamCalc"

            Case aftHASPProdNumEnum.aftHASPProdNumEUS : Return "EUS"

            Case aftHASPProdNumEnum.aftHASPProdNumFathomStudent
                'Not available
        End Select

    End Function

    ''' <summary>
    ''' Checks that the key holds the encrypted form of EncryptString at StartLoc. The ASCII bytes
    ''' of the string, padded with spaces to at least 16, are encrypted by the key, and the first
    ''' Length results are compared one by one with main memory. The buffer is then decrypted by the
    ''' key again and returned as ReturnString. ReturnError is empty on success and otherwise names
    ''' the failing step; the first mismatch or read error ends the method. An empty EncryptString
    ''' compares nothing and succeeds with an empty result.
    ''' </summary>
    Private Sub DecryptUSBKeyMemory(ByRef StartLoc As Integer, ByRef EncryptString As String,
                                    ByRef Key As AKSHASP.Hasp, ByRef file As AKSHASP.HaspFile,
                                    ByRef ReturnString As String, ByRef ReturnError As String)
        Dim Status As Integer
        Dim vArray As AKSHASP.HaspCollection
        Dim haspdata As AKSHASP.HaspData
        Dim i As Integer
        Dim Length As Integer
        ' A local application object is used, so the module-level haspApp that CheckForKeyInUse
        ' needs is left as it is.
        Dim haspApp As AKSHASP.HaspApplication

        ReturnError = ""
        ReturnString = ""

        If String.IsNullOrEmpty(EncryptString) Then
            Length = 0
        Else
            Length = EncryptString.Length
        End If

        'Create application object
        haspApp = New AKSHASP.HaspApplication

        vArray = haspApp.Collection
        If vArray Is Nothing Then
            ReturnError = "Failed to get HaspCollection object"
            Exit Sub
        End If

        With vArray
            .Clear()

            'Adding the encrypted string
            For i = 0 To Length - 1
                ' Encoding.ASCII turns each character into one byte, and characters outside ASCII
                ' become '?'.
                .Add(System.Text.Encoding.ASCII.GetBytes(EncryptString.Substring(i, 1))(0))
            Next

        End With

        'Adding extra bytes to the end of the collection
        If vArray.Count < 16 Then
            ' Pads with space bytes up to 16 and leaves longer strings as they are. Example: a
            ' six-character code gets ten spaces.
            For i = vArray.Count + 1 To 16
                vArray.Add(System.Text.Encoding.ASCII.GetBytes(" ")(0))
            Next
        End If

        'Encrypting the array on the Hasp API server
        Status = Key.Encrypt(vArray)
        ' vArray is compared with the key bytes after this call, so Encrypt is relied on to
        ' replace the collection's contents with its output.
        If Status <> 0 Then
            ReturnError = "Error encrypting key information: " & StatusCode(Status)
            Exit Sub
        End If

        'Making sure the array matches what is in the USB Key memory location
        For i = 0 To Length - 1
            file.FilePos = (StartLoc + i) * file.TypeSize(HaspFileType.HaspFileTypeByte)
            haspdata = file.ReadByte()
            If haspdata.Status <> 0 Then
                ReturnError = "Error getting byte #" & ToSTR(i) _
                              & ": " & StatusCode(haspdata.Status)
                Exit Sub
            Else
                ' Only the first Length bytes are compared, so the padding is never stored on the
                ' key. For a six-character code this covers StartLoc through StartLoc + 5, which
                ' LogIntoUSBKey sets to slot bytes 10..15.
                If vArray.Item(i) <> haspdata.Byte Then
                    ReturnError = "Key string fails to match @ pos " & ToSTR(i)
                    Exit Sub
                End If
            End If
        Next


        'Performing decryption on the Hasp API server
        Status = Key.Decrypt(vArray)
        ' Decrypting turns the same collection back into readable bytes, from which ReturnString
        ' is built.
        If Status <> 0 Then
            ReturnError = "Error decrypting key information: " & StatusCode(Status)
            Exit Sub
        End If

        'Returning the decrypted value
        ReturnString = ""
        For i = 0 To Length - 1
            ReturnString = ReturnString & Convert.ToChar(vArray.Item(i))
        Next

        haspApp = Nothing
        vArray = Nothing
        haspdata = Nothing

    End Sub

    ''' <summary>
    ''' Maps a feature number to the start of its slot in main memory. Every offset is a multiple of
    ''' 16 between 16 and 1184. Each slot uses bytes 0..2 for version characters and bytes 10..15
    ''' for the encrypted profile, and main-memory bytes 0..15 stay free for the header. Numbers
    ''' without a case return the default 0, which LogIntoUSBKey treats as an error. A new slot must
    ''' not overlap an existing one and must stay within bytes 16..1263, the range
    ''' CheckForInvalidKey clears.
    ''' </summary>
    Private Function GetMemoryOffsetFromApp(ByRef AppNum As aftHASPProdNumEnum) As Integer

        Select Case AppNum
            Case aftHASPProdNumEnum.aftHASPProdNumFathom : Return 16
            Case aftHASPProdNumEnum.aftHASPProdNumFthCST : Return 800
            Case aftHASPProdNumEnum.aftHASPProdNumFthGSC : Return 816
            Case aftHASPProdNumEnum.aftHASPProdNumFthXTS : Return 832
            Case aftHASPProdNumEnum.aftHASPProdNumFthSSL : Return 848
            Case aftHASPProdNumEnum.aftHASPProdNumFthNSL : Return 864
            Case aftHASPProdNumEnum.aftHASPProdNumFthAPS : Return 880
            Case aftHASPProdNumEnum.aftHASPProdNumFthANS : Return 896

            Case aftHASPProdNumEnum.aftHASPProdNumArrow : Return 96
            Case aftHASPProdNumEnum.aftHASPProdNumAroCST : Return 960
            Case aftHASPProdNumEnum.aftHASPProdNumAroGSC : Return 976
            Case aftHASPProdNumEnum.aftHASPProdNumAroXTS : Return 992
            Case aftHASPProdNumEnum.aftHASPProdNumAroAPS : Return 1040
            Case aftHASPProdNumEnum.aftHASPProdNumAroANS : Return 1056

            Case aftHASPProdNumEnum.aftHASPProdNumImpulse : Return 144
            Case aftHASPProdNumEnum.aftHASPProdNumImpSSL : Return 1168
            Case aftHASPProdNumEnum.aftHASPProdNumImpPFA : Return 1184

            Case aftHASPProdNumEnum.aftHASPProdNumXStream : Return 320
            Case aftHASPProdNumEnum.aftHASPProdNumXtrPFA : Return 640

            Case aftHASPProdNumEnum.aftHASPProdNumMercury : Return 176

            Case aftHASPProdNumEnum.aftHASPProdNumTitan : Return 256

            Case aftHASPProdNumEnum.aftHASPProdNumChempakData : Return 160

            Case aftHASPProdNumEnum.aftHASPProdNumCPViewer : Return 192
            Case aftHASPProdNumEnum.aftHASPProdNumCPAddin : Return 208

            Case aftHASPProdNumEnum.aftHASPProdNumSteamCalc : Return 128

            Case aftHASPProdNumEnum.aftHASPProdNumEUS : Return 112

            Case aftHASPProdNumEnum.aftHASPProdNumFathomStudent
                'Not available
        End Select

    End Function

    ''' <summary>
    ''' Returns True when CheckKeyID appears in a counted entry of this table, using the same pair
    ''' decryption and checksum test as the AutoUpdateCodes routines. Unlike those routines, the
    ''' loop has no Try block, so an exception from an entry goes to the caller instead of skipping
    ''' that entry.
    ''' </summary>
    Private Function InvalidKeyList(ByRef CheckKeyID As Integer) As Boolean

        Dim NumKeyIDs As Integer = 0
        InvalidKeyList = False

        'Must have NumKeyIDs + 1 entries in KeyEncrypt and KeyDecrypt()
        NumKeyIDs = 71

        Dim KeyEncrypt(NumKeyIDs) As String
        Dim KeyDecrypt(NumKeyIDs) As String
        ' Pairs share an index; NumKeyIDs must be raised when a pair is added.
        KeyEncrypt(1) = "F464D9473825 27BF5"
        KeyDecrypt(1) = "1274C497AFBB83D1411A3F"
        KeyEncrypt(2) = "9186F97AEC73F564DE"
        KeyDecrypt(2) = "54CA92A7B083D760D863FB57"
        KeyEncrypt(3) = "62DD4B2C191F A73ED77"
        KeyDecrypt(3) = "332D 853EC7AC59786D6"
        KeyEncrypt(4) = "F06CDA473E21 C71E040"
        KeyDecrypt(4) = "AE94A3B58DA2B883FC5CFF"
        KeyEncrypt(5) = "FC60D15DD452DB5FD75B"
        KeyDecrypt(5) = "52C893A4B18DAD8C8BD269"
        KeyEncrypt(6) = "B1ACA48A86E979FE75FB"
        KeyDecrypt(6) = "DB421A3C172F C2D2E E2D 1"
        KeyEncrypt(7) = "3A251E 572FC76E45EC1"
        KeyDecrypt(7) = "6EEB4BEF4FE279DF5BF8"
        KeyEncrypt(8) = "7AE251D3422D 777E876"
        KeyDecrypt(8) = "EE68F0441D34 B2C142E"
        KeyEncrypt(9) = "C1BDB4BDB5BDACAA9A9B"
        KeyDecrypt(9) = "433B 754EB401B39203F18"
        KeyEncrypt(10) = "8AF26DF46FF370E75BD8"
        KeyDecrypt(10) = "FE7CDC7FDF7DDB62DE66"
        KeyEncrypt(11) = "10 C 76ADD45272E21 D"
        KeyDecrypt(11) = "4539 35DF64F102A142438 9"
        KeyEncrypt(12) = "35261D1A171815 07CF9"
        KeyDecrypt(12) = "7BE37FDA69C693AEAE8FAB"
        KeyEncrypt(13) = "302D1A1D11131D1F1212"
        KeyDecrypt(13) = "4830 154E37DC09C9FB1"
        KeyEncrypt(14) = "7BE051DD54DE4CCB472E"
        KeyDecrypt(14) = "3D253C1C35 156EB56E773"
        KeyEncrypt(15) = "342924 F 162CE463C25"
        KeyDecrypt(15) = "37203C1C293F18241C39"
        KeyEncrypt(16) = "42382E3737392917 869"
        KeyDecrypt(16) = "B8AE8BAE85D165F36CCA90"
        KeyEncrypt(17) = "2417 D68DB412319 968"
        KeyDecrypt(17) = "938FAE8AD968CF65D561FC"
        KeyEncrypt(18) = "7BFE74F16EF670EE63CE"
        KeyDecrypt(18) = "A391AD8ADB75C96CE872"
        KeyEncrypt(19) = "4ECD442011131F18 817"
        KeyDecrypt(19) = "1B 351EF451D3F1F13203C"
        KeyEncrypt(20) = "40382F3223 E1B 070F0"
        KeyDecrypt(20) = "1F1D38 35EF3441B1925"
        KeyEncrypt(21) = "6CEC67CE4420 B73E64D"
        KeyDecrypt(21) = "86FC58E37AD560F461F348"
        KeyEncrypt(22) = "2314 062DD402A13 E15"
        KeyDecrypt(22) = "7BE577C492A6B188F24F"
        KeyEncrypt(23) = "D741363E333E2E2B1B1C"
        KeyDecrypt(23) = "DC41102E 45CFB403F1823"
        KeyEncrypt(24) = "1A1F1014 A1510 C 060"
        KeyDecrypt(24) = "5FC791A6BA96A3B1A1B38DA4"
        KeyEncrypt(25) = "A9AEA181F171F169DC44"
        KeyDecrypt(25) = "2E102036 D5AFC5BC090AD"
        KeyEncrypt(26) = "DE58CA55C2A786F662C3"
        KeyDecrypt(26) = "097DC66EC19DB986F54116"
        KeyEncrypt(27) = "AEA89886F87BE96FE64F"
        KeyDecrypt(27) = "E65FF1471834 553C19AA0"
        KeyEncrypt(28) = "A19788E965CBA2958D93"
        KeyDecrypt(28) = "18 554E87AD764FB7BDA"
        KeyEncrypt(29) = "9E988AEA66CD5DD84E28"
        KeyDecrypt(29) = "50CC6CCD61F249ED69F4"
        KeyEncrypt(30) = "B4A29C82FD67C1B7AB8A"
        KeyDecrypt(30) = "4733 C52E47ADF7BE471CC"
        KeyEncrypt(31) = "73E256DD55D05ED94B2A"
        KeyDecrypt(31) = "433E1B3F1F34 953C29C"
        KeyEncrypt(32) = "C4B3A689FD65C2B9AEB7"
        KeyDecrypt(32) = "A284DC60F44DE971E372C99A"
        KeyEncrypt(33) = "75E050D04DD053CBB9A6"
        KeyDecrypt(33) = "92F44EEA7AD465F463FF"
        KeyEncrypt(34) = "D75FD055CE52DD5BC9AC"
        KeyDecrypt(34) = "D04915223E1724362631 D"
        KeyEncrypt(35) = "E252CE56C9AFB9A49D9A"
        KeyDecrypt(35) = "16 C54E471CD6DCF4AEB4A"
        KeyEncrypt(36) = "6DD044211F 068D342241B"
        KeyDecrypt(36) = "7AEC77C29DB289D1411F3817"
        KeyEncrypt(37) = "302F1A18 A6EF97CE949C5"
        KeyDecrypt(37) = "1B 35DFD53E174C1B883D461"
        KeyEncrypt(38) = "E854C0A59A87E05CC9AAA4"
        KeyDecrypt(38) = "1274CC93AE87D862DD7FD86D"
        KeyEncrypt(39) = "D7473C3A373E37291918 E"
        KeyDecrypt(39) = "B7AF8CABB994A88DF64510"
        KeyEncrypt(40) = "2A15 262D150D0443D2112"
        KeyDecrypt(40) = "9E80D861F0421A3D3B1A3E14"
        KeyEncrypt(41) = "0B72E1403438302C191D17"
        KeyDecrypt(41) = "8CF24C122430 B52C292AB85"
        KeyEncrypt(42) = "A49B88E95DC1A39589E858"
        KeyDecrypt(42) = "352D D2D3A A50EC6EF747"
        KeyEncrypt(43) = "AD9087E85BDE413D2B372A"
        KeyDecrypt(43) = "AB96A6B48ADB7EDA5FFD"
        KeyEncrypt(44) = "39241214 E141F16 A6BE4"
        KeyDecrypt(44) = "483E1F3A1429 D292935"
        KeyEncrypt(45) = "63DA4BD54CD153C7BEA49E"
        KeyDecrypt(45) = "50C993AD84D367F562FC5E"
        KeyEncrypt(46) = "B2ADA58AFD61CF4AC6ACA7"
        KeyDecrypt(46) = "DD401C2230 C2B F E2D E"
        KeyEncrypt(47) = "D14DC5A99C989287FB63DE"
        KeyDecrypt(47) = "231F3F162A3A1C231838 7"
        KeyEncrypt(48) = "948BFA78ED4B2612 360D3"
        KeyDecrypt(48) = "D7401F2133 15EFF7EDF"
        KeyEncrypt(49) = "72ED67CC452E3C3A2E3025"
        KeyDecrypt(49) = "F568F741142D D52CC6B"
        KeyEncrypt(50) = "77E65EC5B9BEAB9181EE66"
        KeyDecrypt(50) = "362830 D27 454E951EA72C3"
        KeyEncrypt(51) = "B0AFA68AFB64C0BEB4B1A2"
        KeyDecrypt(51) = "E75EF9451E36 05BDF7DDB68"
        KeyEncrypt(52) = "D14DC4ABA38D9A81F27FF1"
        KeyDecrypt(52) = "B096A5B282D16BCC4AEA"
        KeyEncrypt(53) = "CE4EC6A99C80EA55C0A29C"
        KeyDecrypt(53) = "5234 F51E17EDA79FA45182F"
        KeyEncrypt(54) = "1F1E1111 16FFF78E976ED"
        KeyDecrypt(54) = "5AC79EBF88DE7AC2BF98A5"
        KeyEncrypt(55) = "1E 172FD75FE76E85BC4B1"
        KeyDecrypt(55) = "56CC97BE92A2B883F7441A"
        KeyEncrypt(56) = "F864DE58CEAB87F76BCAB9"
        KeyDecrypt(56) = "D449122B 45CFC59DA7AC5"
        KeyEncrypt(57) = "3F3E30362F333D3B353120"
        KeyDecrypt(57) = "5ACC94AABC8BAF8B89D764F1"
        KeyEncrypt(58) = "DA423C392C313F3F30312F"
        KeyDecrypt(58) = "9A85D563F24816241322"
        KeyEncrypt(59) = "7AE558DC49D45CDE56D948"
        KeyDecrypt(59) = "4930 852E37CC2948DD462"
        KeyEncrypt(60) = "0877EA75EA48201A141D12"
        KeyDecrypt(60) = "14 A2B32 F2630 971CA6E"
        KeyEncrypt(61) = "342B26 978E443322C342E"
        KeyDecrypt(61) = "1D 55EF856E876CBB681DB"
        KeyEncrypt(62) = "1B 27FEF65CF5ADC53DC54"
        KeyDecrypt(62) = "26102A C2531 C2E2A35"
        KeyEncrypt(63) = "82FD73FB68CF5EDF54D043"
        KeyDecrypt(63) = "51CC94AAB88FAAB6A0BE"
        KeyEncrypt(64) = "2B12 E68DC412C2A19 77F"
        KeyDecrypt(64) = "9E80D863FE57E17FE47FC192"
        KeyEncrypt(65) = "0B72EE71E54ADB5BC954CE"
        KeyDecrypt(65) = "F460FA43142833 B70C9"
        KeyEncrypt(66) = "3D201C 273F17DFE76FE70"
        KeyDecrypt(66) = "CCB681DB6AC798A19AA5B6"
        KeyEncrypt(67) = "45392C3720 762D44DD145"
        KeyDecrypt(67) = "16 657E779CD91AEABB5"
        KeyEncrypt(68) = "D3483D251F 56FED67C8BC"
        KeyDecrypt(68) = "E059E573CD65F6403B1B3D"
        KeyEncrypt(69) = "67D74C291A1E17 076FD69"
        KeyDecrypt(69) = "1B 35DFA53E177CAB780DE77"
        KeyEncrypt(70) = "C7B7ADB7AB889984FC64D2"
        KeyDecrypt(70) = "F162F144122C C51CC68"
        KeyEncrypt(71) = "1D272DD76BE37087"
        KeyDecrypt(71) = "1A 55CFE55EF4717 5"

        ' The first counted entry that matches ends the scan with True; an entry that decrypts to
        ' LASTKEY ends it early with False.
        For ID As Integer = 1 To NumKeyIDs
            Dim Key1 As String = Encryption.Crypt("D", Encryption.GetKey(1), KeyEncrypt(ID))
            If Key1 = "LASTKEY" Then Exit For
            Dim KeyID As Integer = CommonNumbers.CLong(Key1)
            Dim CRCID As Integer = CommonNumbers.GetCRCValue(Key1)
            Dim CheckID As Integer = CommonNumbers.CLong(Encryption.Crypt("D", Encryption.GetKey(2), KeyDecrypt(ID)))
            If CRCID = CheckID Then
                If KeyID = CheckKeyID Then
                    InvalidKeyList = True
                    Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Logs out every session kept by successful full checks and skips fields that are Nothing.
    ''' Each result only appears in the trace; the fields themselves are not cleared.
    ''' </summary>
    Friend Sub LogOutFromUSBKey()

        Dim StatusValue As Integer
        Dim FileNum As Integer

        If GlobalDeclarations.DebugTokens Then
            FileNum = FreeFile()
            FileOpen(FileNum, BuildFilePath("Token.dbg", 1), OpenMode.Append)
            PrintLine(FileNum, "===== Loging Out of the USB Key =====")
        End If

        ' Each block below stands alone, so a failed logout of one session does not prevent the
        ' others.
        If haspKeyProduct IsNot Nothing Then
            StatusValue = haspKeyProduct.Logout
            If GlobalDeclarations.DebugTokens Then
                If StatusValue = 0 Then
                    PrintLine(FileNum, "Logout of application OK")
                Else
                    PrintLine(FileNum, "Logout of application ERROR = " & ToSTR(StatusValue))
                End If
            End If
        End If

        If haspKeyGSC IsNot Nothing Then
            StatusValue = haspKeyGSC.Logout
            If GlobalDeclarations.DebugTokens Then
                If StatusValue = 0 Then
                    PrintLine(FileNum, "Logout of GSC module OK")
                Else
                    PrintLine(FileNum, "Logout of GSC module ERROR = " & ToSTR(StatusValue))
                End If
            End If
        End If

        If haspKeyXTS IsNot Nothing Then
            StatusValue = haspKeyXTS.Logout
            If GlobalDeclarations.DebugTokens Then
                If StatusValue = 0 Then
                    PrintLine(FileNum, "Logout of XTS module OK")
                Else
                    PrintLine(FileNum, "Logout of XTS module ERROR = " & ToSTR(StatusValue))
                End If
            End If
        End If

        If haspKeySSL IsNot Nothing Then
            StatusValue = haspKeySSL.Logout
            If GlobalDeclarations.DebugTokens Then
                If StatusValue = 0 Then
                    PrintLine(FileNum, "Logout of SSL module OK")
                Else
                    PrintLine(FileNum, "Logout of SSL module ERROR = " & ToSTR(StatusValue))
                End If
            End If
        End If

        If haspKeyPFA IsNot Nothing Then
            StatusValue = haspKeyPFA.Logout
            If GlobalDeclarations.DebugTokens Then
                If StatusValue = 0 Then
                    PrintLine(FileNum, "Logout of PFA module OK")
                Else
                    PrintLine(FileNum, "Logout of PFA module ERROR = " & ToSTR(StatusValue))
                End If
            End If
        End If

        If haspKeyAPS IsNot Nothing Then
            StatusValue = haspKeyAPS.Logout
            If GlobalDeclarations.DebugTokens Then
                If StatusValue = 0 Then
                    PrintLine(FileNum, "Logout of APS module OK")
                Else
                    PrintLine(FileNum, "Logout of APS module ERROR = " & ToSTR(StatusValue))
                End If
            End If
        End If

        If haspKeyANS IsNot Nothing Then
            StatusValue = haspKeyANS.Logout
            If GlobalDeclarations.DebugTokens Then
                If StatusValue = 0 Then
                    PrintLine(FileNum, "Logout of ANS module OK")
                Else
                    PrintLine(FileNum, "Logout of ANS module ERROR = " & ToSTR(StatusValue))
                End If
            End If
        End If

        If haspKeyChempakData IsNot Nothing Then
            StatusValue = haspKeyChempakData.Logout
            If GlobalDeclarations.DebugTokens Then
                If StatusValue = 0 Then
                    PrintLine(FileNum, "Logout of Chempak Data OK")
                Else
                    PrintLine(FileNum, "Logout of Chempak Data ERROR = " & ToSTR(StatusValue))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the key checks step by step against the default feature and adds one line per step to
    ''' ReturnMessage. It then reads the stored version and license count through CheckForKeyInUse
    ''' and inspects nethasp.ini in the application folder. TestError keeps the first failure found
    ''' and NetHaspProblem records the ini issue; together they choose a summary placed above the
    ''' step log in a dialog. A shutdown notice follows the dialog, but the method itself only
    ''' returns.
    ''' </summary>
    Friend Sub ShowUSBKeyDiag(ByRef FeatureNum As aftHASPProdNumEnum, ByRef USBKeyType As aftHASPKeyType)

        Dim haspKey As AKSHASP.Hasp
        Dim haspData As AKSHASP.HaspData
        Dim haspFile As AKSHASP.HaspFile
        Dim xmlDoc As System.Xml.XmlDocument
        Dim xmlNodeList As System.Xml.XmlNodeList
        Dim FileNum As Integer
        Dim StartLoc As Integer
        Dim TestError As aftHASPErrorEnum
        Dim Status As Integer
        Dim AppVerStrCode As String
        Dim AppFeatureString As String
        Dim NumNetUsersString As String
        Dim FailureMessage As String
        Dim ErrCnt As Integer
        Dim AppVerValue As Single
        Dim AppVerRunning As Single
        Dim KeyData As Integer
        Dim GENInfoForm As General_Info_Form
        Dim filePath As String
        Dim OKToProceed As Boolean
        Dim StrBuilder As System.Text.StringBuilder
        ' A single buffer of capacity 128 is reused for both ini reads; GetPrivateProfileString
        ' fills it up to that capacity.
        StrBuilder = New System.Text.StringBuilder(128)
        Dim ReturnInt As Integer
        Dim DmmyInt As Integer
        Dim SectionName As String
        Dim KeyName As String
        Dim CheckString As String
        Dim tvalue As String
        Dim ServerName As String
        Dim ReturnMessage As String = ""
        OKToProceed = True

        '0 = NA
        '1 = no NetHasp.ini file found in the folder
        '2 = no server IP address found in NetHasp.ini
        '3 = server IP address placeholder not replaced in NetHasp.ini
        '4 = both IP address and server name found in NetHasp.ini
        '5 = Server name more than 7 characters in NetHasp.ini
        Dim NetHaspProblem As Integer = 0
        ' ServerIP stays "None" unless an address is parsed below, which is how the server-name
        ' check later tells whether both settings are present.
        Dim ServerIP As String = "None"
        ServerName = "None"

        TestError = aftHASPErrorEnum.aftHASPErrorNone

        ' The wait cursor is restored just before the report is shown.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If GlobalDeclarations.DebugTokens Then
            FileNum = FreeFile()
            FileOpen(FileNum, BuildFilePath("Token.dbg", 1), OpenMode.Append)
            PrintLine(FileNum, "===== USB Key Diagnostic Checks =====")
        End If

        'Create application object
        haspApp = New AKSHASP.HaspApplication

        ' The report starts with the application version text; each later step appends a line
        ' after it.
        ReturnMessage = Version.GetAppVersionString(0)

        'Diagnostic checks
        If OKToProceed = True Then
            ' Without the interop assembly in the application folder, no other key check is
            ' attempted.
            If Not FileExists(BuildFilePath("Interop.AKSHASP.dll", 1)) Then
                ReturnMessage = ReturnMessage & vbCrLf & "Could not find the file: Interop.AKSHASP.dll"
                TestError = aftHASPErrorEnum.aftHASPErrorNoInteropDLL
                OKToProceed = False
            End If
        End If

        If OKToProceed = True Then
            ' Uses the library's default feature rather than a specific program number, so this
            ' step shows whether any key can be reached at all.
            haspKey = haspApp.Hasp(haspApp.ProgNumDefaultFeature)
            If haspKey Is Nothing Then
                ReturnMessage = ReturnMessage & vbCrLf & "There was an error setting the key object."
                TestError = aftHASPErrorEnum.aftHASPErrorCannotFindKey
                OKToProceed = False
            Else
                ReturnMessage = ReturnMessage & vbCrLf & "Successfully set the key object."
            End If
        End If

        If OKToProceed = True Then
            ' A failed login is given its own error, which the summary groups with a missing key.
            Status = haspKey.Login(vendorCode)
            If Status <> 0 Then
                ReturnMessage = ReturnMessage & vbCrLf & "There was an error logging into the key: " _
                    & StatusCode(Status)
                TestError = aftHASPErrorEnum.aftHASPErrorLoginFailed
                OKToProceed = False
            Else
                ReturnMessage = ReturnMessage & vbCrLf & "Successfully logged into the key."
            End If
        End If

        If OKToProceed = True Then
            haspData = haspKey.GetSessionInfo(haspKey.KeyInfo)
            If haspData.Status <> 0 Or haspData Is Nothing Then
                ReturnMessage = ReturnMessage & vbCrLf & "Error getting the key information: " _
                                 & StatusCode(haspData.Status)
                TestError = aftHASPErrorEnum.aftHASPErrorCannotGetKeyInfo
                OKToProceed = False
            Else
                ReturnMessage = ReturnMessage & vbCrLf & "Successfully obtained key information."
            End If
        End If

        If OKToProceed = True Then
            ReturnMessage = ReturnMessage & vbCrLf & "Parsing the key information."
            xmlDoc = New System.Xml.XmlDocument
            xmlDoc.LoadXml(haspData.String)

            If xmlDoc Is Nothing Then
                ReturnMessage = ReturnMessage & vbCrLf & "XML document is empty."
                TestError = aftHASPErrorEnum.aftHASPErrorCannotParseXMLData
                OKToProceed = False
            End If
        End If

        If OKToProceed = True Then
            ReturnMessage = ReturnMessage & vbCrLf & "Getting the key ID."
            ' A missing haspid ends the checks without setting TestError, so the summary falls
            ' back to the general reading message.
            xmlNodeList = xmlDoc.SelectNodes("hasp_info/keyspec/hasp/haspid")
            If xmlNodeList Is Nothing Or xmlNodeList.Count = 0 Then
                ReturnMessage = ReturnMessage & vbCrLf & "Retry getting the key ID."
                OKToProceed = False
            Else
                ReturnMessage = ReturnMessage & vbCrLf & "Key ID = " _
                    & xmlNodeList.Item(0).InnerText
            End If
        End If

        If OKToProceed = True Then
            haspFile = haspKey.GetFile(HaspFileID.HASPFILEID_MAIN)
            If Not haspFile.IsLoggedIn Then
                ReturnMessage = ReturnMessage & vbCrLf & "There was an error finding the main memory."
                TestError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                OKToProceed = False
            Else
                'Continue
            End If
        End If

        If OKToProceed = True Then
            StartLoc = 0
            haspFile.FilePos = StartLoc * haspFile.TypeSize(HaspFileType.HaspFileTypeByte)
            haspData = haspFile.ReadByte
            If haspData.Status <> 0 Then
                ReturnMessage = ReturnMessage & vbCrLf & "There was an error getting the data version on the key."
                TestError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                OKToProceed = False
            Else
                ' KeyData is only reported, not tested, unlike the ID-checksum gate in
                ' LogIntoUSBKey.
                KeyData = haspData.Integer
                ReturnMessage = ReturnMessage & vbCrLf & "The data version on the key is " & ToSTR(KeyData) & "."
            End If
        End If

        If OKToProceed = True Then
            StartLoc = 2
            haspFile.FilePos = StartLoc * haspFile.TypeSize(HaspFileType.HaspFileTypeByte)
            haspData = haspFile.ReadByte
            If haspData.Status <> 0 Then
                ReturnMessage = ReturnMessage & vbCrLf & "There was an error getting the status flag."
                TestError = aftHASPErrorEnum.aftHASPErrorGeneralKeyReading
                OKToProceed = False
            Else
                ' As in LogIntoUSBKey, status 1 is the only active value.
                If haspData.Integer <> 1 Then
                    ReturnMessage = ReturnMessage & vbCrLf & "The key status is INACTIVE (" _
                                        & ToSTR(haspData.Integer) & ")."
                    TestError = aftHASPErrorEnum.aftHASPErrorInactiveKey
                    OKToProceed = False
                Else
                    ReturnMessage = ReturnMessage & vbCrLf & "The key status is ACTIVE."
                End If
            End If
        End If

        'Log out from the key
        If haspKey IsNot Nothing Then haspKey.Logout()
        haspKey = Nothing

        If OKToProceed = True Then
            ReturnMessage = ReturnMessage & vbCrLf & "Checking if the key is being used."
            ' When ErrCnt is 0, NumNetUsersString holds digits, because the "unknown" placeholder
            ' only remains with error codes 5 and 6.
            CheckForKeyInUse(FeatureNum, AppVerStrCode, AppFeatureString, NumNetUsersString, ErrCnt)
            If ErrCnt <> 0 Then
                ReturnMessage = ReturnMessage & vbCrLf & "Returned error = " & ToSTR(ErrCnt)
            Else
                ReturnMessage = ReturnMessage & vbCrLf & "Found version number " & AppVerStrCode
                AppVerValue = CommonNumbers.CSingle(CommonNumbers.CDecimalRead(AppVerStrCode))
                AppVerRunning = GetAppVersion()
                ReturnMessage = ReturnMessage & vbCrLf & "Converted version number " _
                    & ToSTR(AppVerValue)
                ReturnMessage = ReturnMessage & vbCrLf & "Running version number " _
                    & ToSTR(AppVerRunning)
                ' The key version must be at least the running version minus 0.001, the same
                ' margin LogIntoUSBKey applies.
                If AppVerValue < AppVerRunning - 0.001 Then
                    ReturnMessage = ReturnMessage & vbCrLf & "The key is for a previous version of the application."
                    TestError = aftHASPErrorEnum.aftHASPErrorWrongVersion
                ElseIf CType(NumNetUsersString, Short) = 0 And USBKeyType = aftHASPKeyType.aftHASPKeyTypeMax Then
                    ReturnMessage = ReturnMessage & vbCrLf & "This is a stand-alone key with one user."
                Else
                    If CType(NumNetUsersString, Short) = 0 _
                    Or CType(NumNetUsersString, Short) = 255 Then
                        ReturnMessage = ReturnMessage & vbCrLf & "The key does not have any users licensed."
                        TestError = aftHASPErrorEnum.aftHASPErrorNoUsers
                    Else
                        ' With seats licensed and a current version, the diagnosis takes every
                        ' seat to be in use and reports aftHASPErrorInUse, unless an earlier step
                        ' already set an error.
                        If AppVerValue >= AppVerRunning - 0.001 Then
                            ReturnMessage = ReturnMessage & vbCrLf & "There are " _
                                & CType(NumNetUsersString, Short) & " users licensed."

                            If TestError = aftHASPErrorEnum.aftHASPErrorNone Then
                                ReturnMessage = ReturnMessage & vbCrLf _
                                    & "It appears that all licenses are being used."
                                TestError = aftHASPErrorEnum.aftHASPErrorInUse
                            End If
                        Else
                            ReturnMessage = ReturnMessage & vbCrLf & "The key is for a previous version of the application."
                            TestError = aftHASPErrorEnum.aftHASPErrorWrongVersion
                        End If
                    End If
                End If
            End If
        End If

        'Checking for the network ini file in the app folder
        filePath = BuildFilePath("nethasp.ini", 1)
        ' The ini checks run whatever the key steps found, so their results can be added to the
        ' key-not-found summary.
        If Not FileExists(filePath) Then
            ReturnMessage = ReturnMessage & vbCrLf & "The NetHasp.ini file does not exist in the application folder."
            NetHaspProblem = 1
        Else
            ReturnMessage = ReturnMessage & vbCrLf & "The NetHasp.ini file was found in the application folder."

            'Get server address
            SectionName = "NH_TCPIP"
            KeyName = "NH_SERVER_ADDR"
            CheckString = "0.0.0.0"

            ReturnInt = GetPrivateProfileString(SectionName, KeyName, CheckString, StrBuilder,
                                                StrBuilder.Capacity, filePath)
            If StrBuilder.ToString.StartsWith("0.0.0.0", StringComparison.Ordinal) Then
                ReturnMessage = ReturnMessage & vbCrLf & "Could not find the server IP address in the NetHasp.ini file."
                NetHaspProblem = 2
            ElseIf StrBuilder.ToString.StartsWith("<Addr1>", StringComparison.Ordinal) Then
                ReturnMessage = ReturnMessage & vbCrLf & "The server IP address is not set in the NetHasp.ini file."
                NetHaspProblem = 3
            Else
                'Reading the string, seperating the two strings at the ","
                DmmyInt = 1
                ' The address is cut twice, first at a comma and then at a space, both times
                ' taking position 1, and trimmed before it is reported.
                GetStringData(StrBuilder.ToString, DmmyInt, sepTypeEnum.sepCharComma, ServerIP, ErrCnt, True)

                tvalue = ServerIP

                DmmyInt = 1
                GetStringData(tvalue, DmmyInt, sepTypeEnum.sepCharSpace, ServerIP, ErrCnt, True)
                ServerIP = ServerIP.Trim
                ReturnMessage = ReturnMessage & vbCrLf & "The server IP address is set to " & ServerIP _
                                    & " in the NetHasp.ini file."
            End If

            'Get server name
            SectionName = "NH_TCPIP"
            KeyName = "NH_SERVER_NAME"
            ' "EMPTY" as the default marks an absent server name. An absent name and a template
            ' name are both ignored without setting NetHaspProblem.
            CheckString = "EMPTY"

            ReturnInt = GetPrivateProfileString(SectionName, KeyName, CheckString, StrBuilder,
                                                StrBuilder.Capacity, filePath)
            If StrBuilder.ToString.StartsWith("EMPTY", StringComparison.Ordinal) Then
                'Do nothing
            ElseIf StrBuilder.ToString.StartsWith("<Addr1>", StringComparison.Ordinal) Then
                'Do nothing
            Else
                'Reading the string, seperating the two strings at the ","
                DmmyInt = 1
                GetStringData(StrBuilder.ToString, DmmyInt, sepTypeEnum.sepCharComma, ServerName, ErrCnt, True)

                tvalue = ServerName

                DmmyInt = 1
                GetStringData(tvalue, DmmyInt, sepTypeEnum.sepCharSpace, ServerName, ErrCnt, True)
                ServerName = ServerName.Trim
                ReturnMessage = ReturnMessage & vbCrLf & "The server name is set to " _
                                    & ServerName & " in the NetHasp.ini file."

                ' Having both a name and a parsed address takes priority over the length test, so
                ' a long name is flagged only when no address is set.
                If Not EmptyString(ServerIP) And ServerIP <> "None" Then
                    'Both the IP address and server were set in this file
                    ReturnMessage = ReturnMessage & vbCrLf _
                        & "Both the server name and IP address should NOT be set in the NetHasp.ini file."
                    ReturnMessage = ReturnMessage & vbCrLf & "It is recommended to only use the IP address."
                    NetHaspProblem = 4
                ElseIf ServerName.Length > 7 Then
                    ReturnMessage = ReturnMessage & vbCrLf & "The server name is more than 7 characters."
                    NetHaspProblem = 5
                End If
            End If
        End If

        If GlobalDeclarations.DebugTokens Then
            PrintLine(FileNum, ReturnMessage)
        End If

        ' The summary is chosen from TestError alone. Only the cannot-find and login-failed
        ' summaries include the NetHaspProblem details.
        If TestError = aftHASPErrorEnum.aftHASPErrorInUse Then
            FailureMessage = "A USB key was found but it appears that all licenses are being used. Please try again later."
        ElseIf TestError = aftHASPErrorEnum.aftHASPErrorWrongVersion Then
            FailureMessage = "A USB key was found but it is for a previous version."
        ElseIf TestError = aftHASPErrorEnum.aftHASPErrorCannotFindKey _
        Or TestError = aftHASPErrorEnum.aftHASPErrorLoginFailed Then
            FailureMessage = "*** A USB key could not be found. ***"
            FailureMessage = FailureMessage & vbCrLf & "Make sure that the key is attached and the drivers have been installed."
            FailureMessage = FailureMessage & vbCrLf & ""
            FailureMessage = FailureMessage & vbCrLf & "If you are using a network-based USB key then check that the license manager has been"
            FailureMessage = FailureMessage & vbCrLf & "installed and is running. Also, if the clients are on a different subnet than the server then"
            FailureMessage = FailureMessage & vbCrLf & "the server's IP address must be added to the NetHasp.ini file in the application folder."
            If NetHaspProblem = 1 Then
                FailureMessage = FailureMessage & vbCrLf & "The NetHasp.ini file was not found in the application folder."
            ElseIf NetHaspProblem = 2 Or NetHaspProblem = 3 Then
                FailureMessage = FailureMessage & vbCrLf & "The server's IP address was not set in the NetHasp.ini file located in the application folder."
            ElseIf NetHaspProblem = 4 Then
                FailureMessage = FailureMessage & vbCrLf & "Both the server's IP address and name were set in the NetHasp.ini file located in the application folder."
                FailureMessage = FailureMessage & vbCrLf & "It is recommended to only use the IP address."
            ElseIf NetHaspProblem = 5 Then
                FailureMessage = FailureMessage & vbCrLf & "The server name is more than 7 characters in the NetHasp.ini file located in the application folder."
            End If
            FailureMessage = FailureMessage & vbCrLf & ""
            FailureMessage = FailureMessage & vbCrLf & "Drivers and the License Manager can be installed by running the CopyProtection setup"
            FailureMessage = FailureMessage & vbCrLf & "from the CD or downloaded from https://www.northwind.example/support/usb-key-support."
            FailureMessage = FailureMessage & vbCrLf & ""
            FailureMessage = FailureMessage & vbCrLf & "Additional information can be found in the HASP_USB_KEY_GUIDE.pdf usually located in"
            FailureMessage = FailureMessage & vbCrLf & "the Northwind Products folder or downloaded from https://www.northwind.example/support/usb-key-support."
        ElseIf TestError = aftHASPErrorEnum.aftHASPErrorInactiveKey Then
            FailureMessage = "A USB key was found but it is inactive." & vbCrLf _
                             & "Please contact Northwind Software at " _
                             & "support@northwind.example or 555-0100."
        ElseIf TestError = aftHASPErrorEnum.aftHASPErrorNoUsers Then
            FailureMessage = "A USB key was found but there are no licenses for this application on the key."
        ElseIf TestError = aftHASPErrorEnum.aftHASPErrorCannotParseXMLData Then
            FailureMessage = "A USB key was found but there was a problem getting " _
                             & "the XML key information."
            FailureMessage = FailureMessage & vbCrLf & vbCrLf & "Make sure the following DLLs are registered in the Windows\System32 folder using regsvr32:"
            FailureMessage = FailureMessage & vbCrLf & "   msxml.dll"
            FailureMessage = FailureMessage & vbCrLf & "   msxml2.dll"
            FailureMessage = FailureMessage & vbCrLf & "   msxml3.dll"
            FailureMessage = FailureMessage & vbCrLf & "   msxml4.dll"
        Else
            FailureMessage = "A USB key was found but there was a problem getting " _
                             & "information from the key."
        End If

        ' The summary goes above a separator and the full step log gathered so far.
        ReturnMessage = FailureMessage & vbCrLf & vbCrLf _
                        & "========================================" & vbCrLf _
                        & "Diagnostic Details" & vbCrLf & vbCrLf _
                        & ReturnMessage

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        If GlobalDeclarations.DebugTokens Then
            PrintLine(FileNum, " " & FailureMessage)
            PrintLine(FileNum, "Message given: " & FailureMessage)
            PrintLine(FileNum, "===== Done With USB Key Diagnostic Checks =====")
            FileClose(FileNum)
        End If

        ' The combined text fills the info list, and the Help button is wired to
        ' BTN_Help_USB_Click before the dialog is shown modally.
        GENInfoForm = New General_Info_Form
        With GENInfoForm
            .HelpTopic = HelpSource.HelpEnum.NoHelp
            .Text = "USB Key Diagnostics"
            .LBL_Header.Text = ""
            AddStringArrayToListBox(.LST_Info, ReturnMessage, True)
            AddHandler .BTN_Help.Click, AddressOf BTN_Help_USB_Click
            .ShowData(0, 0, True)
        End With
        GENInfoForm.ShowDialog()

        ' Shown after the dialog closes; this method returns normally afterwards.
        ShowMessage(AFTAppName & " will now shut down.", MessageBoxButtons.OK, MessageBoxIcon.Error,
                    Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the USB key help page. Any exception from LaunchApp is swallowed, so a failed launch
    ''' leaves the dialog open with no message.
    ''' </summary>
    Private Sub BTN_Help_USB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try
            LaunchApp("https://docs.northwind.example/documentation/USBKeyFAQs.htm", 1, False, "")
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Turns a HASP status number into readable text for trace and diagnostic messages. Codes 0..32
    ''' and the listed higher codes each have a fixed text. Any other code becomes "Unknown Status
    ''' (n).", where Str puts a leading space before non-negative numbers; for example, 40 gives
    ''' "Unknown Status ( 40).".
    ''' </summary>
    Private Function StatusCode(Status As Integer) As String
        'See the hasp_c.h for the list of status codes
        Dim ReturnString As String = ""

        Select Case Status
            Case 0 : ReturnString = "Success (haspStatusOk)."
            Case 1 : ReturnString = "Invalid memory address (haspStatusInvalidAddress)."
            Case 2 : ReturnString = "Unknown/invalid feature id option (haspStatusInvalidFeature)."
            Case 3 : ReturnString = "Memory allocation failed (haspStatusEnoughMemory)."
            Case 4 : ReturnString = "Too many open features (haspStatusManyOpenFeatures)."
            Case 5 : ReturnString = "Feature access denied (haspStatusAccessDenied)."
            Case 6 : ReturnString = "Incompatible feature (haspStatusIncompatibleFeature)."
            Case 7 : ReturnString = "Container not found (haspStatusContainerNotFound)."
            Case 8 : ReturnString = "En-/decryption length too integer (haspStatusBufferTooShort)."
            Case 9 : ReturnString = "Invalid handle (haspStatusInvalidHandle)."
            Case 10 : ReturnString = "Invalid file id / memory descriptor (haspStatusInvalidFile)."
            Case 11 : ReturnString = "Driver or support daemon version too old (haspStatusDriverTooOld)."
            Case 12 : ReturnString = "Real time support not available (haspStatusNoTime)."
            Case 13 : ReturnString = "Generic error from host system call (haspStatusSystemError)."
            Case 14 : ReturnString = "Hardware key driver not found (haspStatusDriverNotFound)."
            Case 15 : ReturnString = "Unrecognized info format (haspStatusInvalidFormat)."
            Case 16 : ReturnString = "Request not supported (haspStatusRequestNotSupported)."
            Case 17 : ReturnString = "Invalid update object (haspStatusInvalidUpdateObject)."
            Case 18 : ReturnString = "Key with requested id was not found (haspStatusKeyIdNotFound)."
            Case 19 : ReturnString = "Update data consistency check failed (haspStatusInvalidUpdateData)."
            Case 20 : ReturnString = "Update not supported by this key (haspStatusUpdateNotSupported)."
            Case 21 : ReturnString = "Update counter mismatch (haspStatusInvalidUpdateCounter)."
            Case 22 : ReturnString = "Invalid vendor code (haspStatusInvalidVendorCode)."
            Case 23 : ReturnString = "Requested encryption algorithm not supported (haspStatusEncryptionNotSupported)."
            Case 24 : ReturnString = "Invalid date / time (haspStatusInvalidTime)."
            Case 25 : ReturnString = "Clock out of power (haspStatusNoBatteryPower)."
            Case 26 : ReturnString = "Update requested ack., but no area to return it (haspStatusUpdateNoACK)."
            Case 27 : ReturnString = "Terminal services (remote terminal) detected (haspStatusTerminalServiceDetected)."
            Case 28 : ReturnString = "Feature type not implemented (haspStatusFeatureNotImplemented)."
            Case 29 : ReturnString = "Unknown algorithm (haspStatusUnknownAlgorithm)."
            Case 30 : ReturnString = "Signature check failed (haspStatusInvalidSignature)."
            Case 31 : ReturnString = "Feature not found (haspStatusFeatureNotFound)."
            Case 32 : ReturnString = "Trace log is not enabled (haspStatusNoLog)."
            Case 500 : ReturnString = "Calling invalid object (haspStatusInvalidObject)."
            Case 501 : ReturnString = "A parameter is invalid (haspStatusInvalidParameter)."
            Case 502 : ReturnString = "Already logged in (haspStatusAlreadyLoggedIn)."
            Case 503 : ReturnString = "Already logged out (haspStatusAlreadyLoggedOut)."
            Case 525 : ReturnString = "Unable to excecute/complete the operation (haspStatusOperationFailed)."
            Case 600 : ReturnString = "No classic memory extension block available (haspStatusNoExtensionBlock)."
            Case 650 : ReturnString = "Invalid port type (haspStatusInvalidPortType)."
            Case 651 : ReturnString = "Invalid port (haspStatusInvalidPort)."
            Case 698 : ReturnString = "Capability isn't available (haspStatusNotImplemented)."
            Case 699 : ReturnString = "Internal API error (haspStatusInternalError)."
        End Select

        ' An unmatched code leaves ReturnString empty, which selects the fallback text.
        If String.IsNullOrEmpty(ReturnString) Then
            ReturnString = "Unknown Status (" & Str(Status) & ")."
        End If

        StatusCode = ReturnString

    End Function

#Region "Test Bed"

    Public Sub GalvilinsTestBed()


        Dim ClearTextLine As String = ""
        Dim CharCode As String = ""
        Dim SegmentListCode As String = ""
        Dim CrossSecCode As String = ""
        Dim AnglesCode As String = ""
        Dim FanAngleCode As String = ""
        Dim MeasPointsCode As String = ""
        Dim IntCode As String = ""
        Dim TextLines() As String
        Dim Words() As String
        Dim Codes() As String
        Dim SP As Integer = 0
        Dim DP As Integer = 0
        Dim BP As Integer = 0
        Dim IP As Integer = 0
        Dim Indices() As Integer
        Dim VA As Single = 0
        Dim VB As Single = 0
        Dim VC As Single = 0
        Dim VD As Single = 0
        Dim Changed As Boolean = False
        Dim ContinueProcessing As Boolean = False

        Dim File As System.IO.StreamReader
        Dim xMessageMgr As New MessageMgr
        Dim loop2MessageMgr As New MessageMgr

        Dim loop2VariablesList As New List(Of String)(New String() {"p1", "p2", "p3", "p4", "p5",
                                                                    "p6"})

    End Sub

#End Region

#End Region

End Module
