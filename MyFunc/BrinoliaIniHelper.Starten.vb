' Looks up the installation settings of one BRINOLIA release in the Windows registry and returns
' them as one string joined by "--##--". Starten first opens the HKEY_LOCAL_MACHINE root in a
' registry view chosen by version and operating system, then runs only the branch that matches the
' requested version. Releases 7 to 10 and 100 read every value from the machine key. They try the
' native SOFTWARE\Trend path first and the Wow6432Node copy second, and a later successful read
' replaces an earlier result. Releases 11 to 15 take only Directory from the machine key and the
' remaining values from the first user hive under HKEY_USERS that has the release key. Every
' registry read sits inside a Try with an empty Catch, so a missing key or value leaves the
' previous result in place, and Nothing comes back when no read succeeded.
Partial Public Class BrinoliaIniHelper
    ''' <summary>
    ''' Returns the settings of the requested BRINOLIA version joined by "--##--": directory, resource
    ''' folder, build number, control-window flag, scan option and, from version 10 on, the last
    ''' opened layout. Returns Nothing when the version is not handled or when no branch could read
    ''' all of its values.
    ''' </summary>
    Public Function Starten(ByVal Version As Integer) As String
        ' ThisKey is the HKEY_LOCAL_MACHINE root that every branch opens its subkeys from. UserKey
        ' is the HKEY_USERS root and is only read by the branches for 11 to 15, which reopen both
        ' roots themselves before using them.
        Dim ThisKey As Microsoft.Win32.RegistryKey = Nothing
        Dim UserKey As Microsoft.Win32.RegistryKey = Nothing

        ' Version 8 always goes through the 32-bit registry view, even on a 64-bit system, so both
        ' of its lookups further down use that view. All other versions get the view that matches
        ' the operating system.
        If Version = 8 Then
            ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                    Microsoft.Win32.RegistryHive.LocalMachine, _
                    Microsoft.Win32.RegistryView.Registry32)
        Else
            ' In the 64-bit view the plain SOFTWARE\Trend path reaches the native entries, and the
            ' Wow6432Node path reaches the 32-bit copies explicitly. That is why the branches
            ' below can test both locations through one root.
            If Environment.Is64BitOperatingSystem Then
                ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                    Microsoft.Win32.RegistryHive.LocalMachine, _
                    Microsoft.Win32.RegistryView.Registry64)

            Else
                ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                    Microsoft.Win32.RegistryHive.LocalMachine, _
                    Microsoft.Win32.RegistryView.Registry32)
            End If
        End If


        ' UserKey is opened here in the 64-bit view for 11 and 100. The version 11 branch replaces
        ' it with a root whose view matches the operating system before it reads anything.
        If Version = 11 Or Version = 100 Then 'Jedoch noch andere
            UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                Microsoft.Win32.RegistryHive.Users, _
                Microsoft.Win32.RegistryView.Registry64)
        End If

        ' Ret stays Nothing until some branch reaches its final concatenation, which makes Nothing
        ' the "not found" result. CW starts as False and ScanF as empty, and these defaults show
        ' up in the output of the version 100 64-bit branch because that branch never reads
        ' CtrlWindow or Scan.
        Dim Vers As Integer
        Dim Dir As String = ""
        Dim Verzeichnis As String = ""
        Dim Ressourcen As String = ""
        Dim Ret As String = Nothing
        Dim CW As Boolean = False
        Dim ScanF As String = ""
        Dim LastAnl As String = ""
        ' Version 100 reads the same BRINOLIA 10.00 keys as version 10, but its 64-bit branch derives
        ' the resource folder from Directory.
        If Version = 100 Then
            'Test 64bit
            Try
                Dim k As Microsoft.Win32.RegistryKey
                ' OpenSubKey returns Nothing when the key is absent, so the next GetValue throws
                ' and the empty Catch skips the rest of the block. A missing value makes ToString
                ' throw in the same way. Ret is assigned only on the last line, so a block either
                ' supplies a complete result or none.
                k = ThisKey.OpenSubKey("SOFTWARE\Trend\BRINOLIA 10.00\EEXP", False)

                Dir = k.GetValue("Directory").ToString
                LastAnl = k.GetValue("LastAnl").ToString
                Verzeichnis = k.GetValue("Directory").ToString
                Ressourcen = Verzeichnis & "\Resourcen"
                Dim Version1 As UInt32 = 0
                ' Passing 0 as the default means a missing Version value yields 0, and therefore
                ' Vers 0, instead of an exception.
                Version1 = CUInt(k.GetValue("Version", 0))
                If Version1 > 0 Then
                    ' 655360 is 10 × 65536. A stored Version of 655410 therefore gives Vers = 50.
                    ' A nonzero value below 655360 makes the unsigned subtraction overflow, and
                    ' the Catch then drops this block without setting Ret.
                    Vers = Version1 - 655360
                Else
                    Vers = 0
                End If

                ' Because CtrlWindow and Scan are not read here, the fourth field is "False" and
                ' the fifth is empty. A Boolean is concatenated as the text "True" or "False".
                Ret = Verzeichnis & "--##--" & Ressourcen & "--##--" & Vers & "--##--" & CW & "--##--" & ScanF & "--##--" & LastAnl
            Catch m As Exception

            End Try

            'Test 32bit
            Try
                Dim k As Microsoft.Win32.RegistryKey
                ' This block runs even after the 64-bit block succeeded. If it also succeeds, its
                ' Ret replaces the earlier one, so the Wow6432Node values win and the resource
                ' folder then comes from ResBase instead of Directory.
                k = ThisKey.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 10.00\EEXP", False)

                Dir = k.GetValue("Directory").ToString
                LastAnl = k.GetValue("LastAnl").ToString
                Ressourcen = k.GetValue("ResBase").ToString
                Verzeichnis = k.GetValue("Directory").ToString
                Dim CtrlWindow1 As UInt32 = 0
                ' CType converts the text to an unsigned number. Any nonzero value, for example
                ' "2", gives CW = True. Non-numeric text throws and ends the block before Ret is
                ' set.
                CtrlWindow1 = CType(k.GetValue("CtrlWindow").ToString, UInt32)
                CW = CtrlWindow1 <> 0
                ScanF = k.GetValue("Scan").ToString
                Dim Version1 As UInt32 = 0
                Version1 = CUInt(k.GetValue("Version", 0))
                If Version1 > 0 Then
                    Vers = Version1 - 655360
                Else
                    Vers = 0
                End If
                Ret = Verzeichnis & "--##--" & Ressourcen & "--##--" & Vers & "--##--" & CW & "--##--" & ScanF & "--##--" & LastAnl
            Catch m As Exception
            End Try
        End If

        ' The branches for 7, 8 and 9 differ only in the key name and the subtracted offset. They
        ' produce five fields, because LastAnl is not read for these releases.
        If Version = 7 Then
            'BRINOLIA 7 
            'Test 64bit
            Try
                Dim k As Microsoft.Win32.RegistryKey
                ' On a 64-bit system this native path and the Wow6432Node path below point at
                ' separate entries, so either one alone is enough to produce a result.
                k = ThisKey.OpenSubKey("SOFTWARE\Trend\BRINOLIA 7.00\EEXP", False)

                Dir = k.GetValue("Directory").ToString
                Ressourcen = k.GetValue("ResBase").ToString
                Verzeichnis = k.GetValue("Directory").ToString
                Dim Version1 As UInt32 = 0
                Version1 = CUInt(k.GetValue("Version", 0))
                If Version1 > 0 Then
                    ' 458752 is 7 × 65536. A stored Version of 458780 gives Vers = 28.
                    Vers = Version1 - 458752
                Else
                    Vers = 0
                End If
                Dim CtrlWindow1 As UInt32 = 0
                CtrlWindow1 = CUInt(k.GetValue("CtrlWindow").ToString)
                CW = CtrlWindow1 <> 0
                ScanF = k.GetValue("Scan").ToString
                ' Example: Directory "D", ResBase "R", Version 458780, CtrlWindow "1" and Scan "S"
                ' produce "D--##--R--##--28--##--True--##--S".
                Ret = Verzeichnis & "--##--" & Ressourcen & "--##--" & Vers & "--##--" & CW & "--##--" & ScanF
            Catch m As Exception
            End Try

            'Test 32bit
            Try
                Dim k As Microsoft.Win32.RegistryKey
                ' This block runs after the native one, so when both keys hold a full set of
                ' values the Wow6432Node values become the result.
                k = ThisKey.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 7.00\EEXP", False)

                Dir = k.GetValue("Directory").ToString
                Ressourcen = k.GetValue("ResBase").ToString
                Verzeichnis = k.GetValue("Directory").ToString
                Dim Version1 As UInt32 = 0
                Version1 = CUInt(k.GetValue("Version", 0))
                If Version1 > 0 Then
                    Vers = Version1 - 458752
                Else
                    Vers = 0
                End If
                Dim CtrlWindow1 As UInt32 = 0
                CtrlWindow1 = CUInt(k.GetValue("CtrlWindow").ToString)
                CW = CtrlWindow1 <> 0
                ScanF = k.GetValue("Scan").ToString
                Ret = Verzeichnis & "--##--" & Ressourcen & "--##--" & Vers & "--##--" & CW & "--##--" & ScanF

            Catch m As Exception
            End Try
        End If


        ' ThisKey was opened in the 32-bit view for this version at the top, so both lookups below
        ' go through that view.
        If Version = 8 Then
            'Test 64bit
            Try
                Dim k As Microsoft.Win32.RegistryKey
                k = ThisKey.OpenSubKey("SOFTWARE\Trend\BRINOLIA 8.00\EEXP", False)

                Dir = k.GetValue("Directory").ToString
                Ressourcen = k.GetValue("ResBase").ToString
                Verzeichnis = k.GetValue("Directory").ToString
                Dim Version1 As UInt32 = 0
                Version1 = CUInt(k.GetValue("Version", 0))
                If Version1 > 0 Then
                    ' 524288 is 8 × 65536. A stored Version of 524300 gives Vers = 12.
                    Vers = Version1 - 524288
                Else
                    Vers = 0
                End If
                Dim CtrlWindow1 As UInt32 = 0
                CtrlWindow1 = CUInt(k.GetValue("CtrlWindow").ToString)
                CW = CtrlWindow1 <> 0
                ScanF = k.GetValue("Scan").ToString
                Ret = Verzeichnis & "--##--" & Ressourcen & "--##--" & Vers & "--##--" & CW & "--##--" & ScanF
            Catch m As Exception
            End Try

            'Test 32bit
            Try
                Dim k As Microsoft.Win32.RegistryKey
                k = ThisKey.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 8.00\EEXP", False)

                Dir = k.GetValue("Directory").ToString
                Ressourcen = k.GetValue("ResBase").ToString
                Verzeichnis = k.GetValue("Directory").ToString
                Dim Version1 As UInt32 = 0
                Version1 = CUInt(k.GetValue("Version", 0))
                If Version1 > 0 Then
                    ' The same offset as the native block, so both locations give the same build
                    ' when they store the same Version value.
                    Vers = Version1 - 524288
                Else
                    Vers = 0
                End If
                Dim CtrlWindow1 As UInt32 = 0
                CtrlWindow1 = CUInt(k.GetValue("CtrlWindow").ToString)
                CW = CtrlWindow1 <> 0
                ScanF = k.GetValue("Scan").ToString
                Ret = Verzeichnis & "--##--" & Ressourcen & "--##--" & Vers & "--##--" & CW & "--##--" & ScanF
            Catch m As Exception
            End Try
        End If

        ' Same layout as the versions 7 and 8 branches, with the BRINOLIA 9.00 keys and their own
        ' offset.
        If Version = 9 Then
            'Test 64bit
            Try
                Dim k As Microsoft.Win32.RegistryKey
                k = ThisKey.OpenSubKey("SOFTWARE\Trend\BRINOLIA 9.00\EEXP", False)

                Dir = k.GetValue("Directory").ToString
                Ressourcen = k.GetValue("ResBase").ToString
                Verzeichnis = k.GetValue("Directory").ToString
                Dim Version1 As UInt32 = 0
                Version1 = CUInt(k.GetValue("Version", 0))
                If Version1 > 0 Then
                    ' 589824 is 9 × 65536. A stored Version of 589834 gives Vers = 10.
                    Vers = Version1 - 589824
                Else
                    Vers = 0
                End If
                Dim CtrlWindow1 As UInt32 = 0
                CtrlWindow1 = CUInt(k.GetValue("CtrlWindow").ToString)
                CW = CtrlWindow1 <> 0
                ScanF = k.GetValue("Scan").ToString
                Ret = Verzeichnis & "--##--" & Ressourcen & "--##--" & Vers & "--##--" & CW & "--##--" & ScanF
            Catch m As Exception
            End Try

            'Test 32bit
            Try
                Dim k As Microsoft.Win32.RegistryKey
                k = ThisKey.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 9.00\EEXP", False)

                Dir = k.GetValue("Directory").ToString
                Ressourcen = k.GetValue("ResBase").ToString
                Verzeichnis = k.GetValue("Directory").ToString
                Dim Version1 As UInt32 = 0
                Version1 = CUInt(k.GetValue("Version", 0))
                If Version1 > 0 Then
                    Vers = Version1 - 589824
                Else
                    Vers = 0
                End If
                Dim CtrlWindow1 As UInt32 = 0
                CtrlWindow1 = CUInt(k.GetValue("CtrlWindow").ToString)
                CW = CtrlWindow1 <> 0
                ScanF = k.GetValue("Scan").ToString
                Ret = Verzeichnis & "--##--" & Ressourcen & "--##--" & Vers & "--##--" & CW & "--##--" & ScanF
            Catch m As Exception
            End Try
        End If

        ' Version 10 reads the same keys as version 100, but takes the resource folder from
        ' ResBase and reads CtrlWindow and Scan in both blocks. It returns six fields, with
        ' LastAnl last.
        If Version = 10 Then
            'Test 64bit - Es gibt auch ein Test32bit
            Try
                Dim k As Microsoft.Win32.RegistryKey
                k = ThisKey.OpenSubKey("SOFTWARE\Trend\BRINOLIA 10.00\EEXP", False)

                Dir = k.GetValue("Directory").ToString
                LastAnl = k.GetValue("LastAnl").ToString
                Ressourcen = k.GetValue("ResBase").ToString
                Verzeichnis = k.GetValue("Directory").ToString
                Dim CtrlWindow1 As UInt32 = 0
                CtrlWindow1 = CType(k.GetValue("CtrlWindow").ToString, UInt32)
                CW = CtrlWindow1 <> 0
                ScanF = k.GetValue("Scan").ToString
                Dim Version1 As UInt32 = 0
                Version1 = CUInt(k.GetValue("Version", 0))
                If Version1 > 0 Then
                    ' The offset is the same 655360 that version 100 uses for this release.
                    Vers = Version1 - 655360
                Else
                    Vers = 0
                End If

                Ret = Verzeichnis & "--##--" & Ressourcen & "--##--" & Vers & "--##--" & CW & "--##--" & ScanF & "--##--" & LastAnl
            Catch m As Exception
            End Try
            'Test 32bit
            Try
                Dim k As Microsoft.Win32.RegistryKey
                ' A success here overrides the native result read just above.
                k = ThisKey.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 10.00\EEXP", False)

                Dir = k.GetValue("Directory").ToString
                LastAnl = k.GetValue("LastAnl").ToString
                Ressourcen = k.GetValue("ResBase").ToString
                Verzeichnis = k.GetValue("Directory").ToString
                Dim CtrlWindow1 As UInt32 = 0
                CtrlWindow1 = CUInt(k.GetValue("CtrlWindow").ToString)
                CW = CtrlWindow1 <> 0
                ScanF = k.GetValue("Scan").ToString
                Dim Version1 As UInt32 = 0
                Version1 = CUInt(k.GetValue("Version", 0))
                If Version1 > 0 Then
                    Vers = Version1 - 655360
                Else
                    Vers = 0
                End If

                Ret = Verzeichnis & "--##--" & Ressourcen & "--##--" & Vers & "--##--" & CW & "--##--" & ScanF & "--##--" & LastAnl
            Catch m As Exception
            End Try
        End If

        ' From version 11 on, the values are split between the machine key, which supplies only
        ' Directory, and a per-user key, which supplies everything else.
        If Version = 11 Then
            ' This outer Try covers the whole branch. A failure anywhere after the two Directory
            ' lookups, whether in the user search or in the user values, leaves Ret as Nothing.
            Try
                Dim CTRLWindow As UInt32 = 0
                Dim ScanFU As String = ""
                Dim LastUser As String = ""
                Dim Vers2 As String = ""
                Dim k As Microsoft.Win32.RegistryKey
                Dim k1 As Microsoft.Win32.RegistryKey

                ' Both roots are reopened in the view that matches the operating system. This
                ' replaces the roots opened at the top of the method, so a 32-bit system does not
                ' use the 64-bit UserKey opened earlier for version 11.
                If Environment.Is64BitOperatingSystem Then
                    ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                            Microsoft.Win32.RegistryHive.LocalMachine, _
                            Microsoft.Win32.RegistryView.Registry64)
                    UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                        Microsoft.Win32.RegistryHive.Users, _
                        Microsoft.Win32.RegistryView.Registry64)

                Else
                    ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                            Microsoft.Win32.RegistryHive.LocalMachine, _
                            Microsoft.Win32.RegistryView.Registry32)
                    UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                        Microsoft.Win32.RegistryHive.Users, _
                        Microsoft.Win32.RegistryView.Registry32)
                End If


                'Try 32 bit
                Dim VersionOld As UInt32 = 0
                Try

                    ' The Wow6432Node read runs first and the native read second, so when both
                    ' keys exist the native Directory wins. That is the reverse of the precedence
                    ' in the 7 to 10 branches. Each read has its own Try, so a missing key in one
                    ' does not stop the other.
                    k = ThisKey.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 11.00\EEXP", False)

                    Dir = k.GetValue("Directory").ToString
                Catch m As Exception
                End Try

                'Try 64 bit
                Try
                    k = ThisKey.OpenSubKey("SOFTWARE\Trend\BRINOLIA 11.00\EEXP", False)

                    Dir = k.GetValue("Directory").ToString

                Catch m As Exception
                End Try

                Dim Username1 As String = ""
                'Many user
                Dim SearchName As String
                ' The loop walks the HKEY_USERS subkeys in the order GetSubKeyNames returns them.
                ' For a hive without the release key, OpenSubKey returns Nothing, reading Name
                ' then throws, and Continue For moves on to the next hive. The first hive that has
                ' the key reaches Exit For and leaves k1 pointing at it.
                For Each SearchName In UserKey.GetSubKeyNames()
                    Try
                        k1 = UserKey.OpenSubKey(SearchName & "\Software\Trend\BRINOLIA 11.00\EEXP", False)
                        Username1 = k1.Name
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                Next

                ' If no hive had the key, k1 is still Nothing, this line throws, and Ret stays
                ' Nothing whatever Dir holds. A missing LastAnl, CtrlWindow or Scan value in the
                ' chosen hive also aborts the branch; the loop does not go on to another hive.
                LastUser = k1.GetValue("LastAnl").ToString
                ' CTRLWindow stays a number, so the fourth field is digits such as "1" rather than
                ' the "True" or "False" produced for 7 to 10.
                CTRLWindow = CType(k1.GetValue("CtrlWindow").ToString, UInt32)
                ScanFU = k1.GetValue("Scan").ToString
                VersionOld = CUInt(k1.GetValue("Version", 0))
                ' The resource folder is derived from Dir, not read from ResBase. If neither
                ' machine key was found, Dir is empty and Ressourcen becomes "\Resourcen". A result is
                ' still returned as long as a user key exists.
                Ressourcen = Dir + "\Resourcen"

                If VersionOld > 0 Then
                    ' 720896 is 11 × 65536. A stored Version of 720930 gives 34. Vers2 is a
                    ' String, so the unsigned difference is stored as text. A nonzero value below
                    ' the offset overflows and makes the outer Catch leave Ret as Nothing.
                    Vers2 = VersionOld - 720896
                Else
                    Vers2 = 0
                End If

                ' Example: Dir "D", Version 720930, CtrlWindow "1", Scan "S" and LastAnl "L"
                ' produce "D--##--D\Resourcen--##--34--##--1--##--S--##--L".
                Ret = Dir & "--##--" & Ressourcen & "--##--" & Vers2 & "--##--" & CTRLWindow & "--##--" & ScanFU & "--##--" & LastUser
            Catch m As Exception
            End Try

        End If


        ' Same steps as version 11, using the BRINOLIA 12.00 keys.
        If Version = 12 Then
            Try
                Dim CTRLWindow As UInt32 = 0
                Dim ScanFU As String = ""
                Dim LastUser As String = ""
                Dim VersionOld As UInt32 = 0
                Dim Vers2 As String = ""
                Dim k As Microsoft.Win32.RegistryKey
                Dim k1 As Microsoft.Win32.RegistryKey

                If Environment.Is64BitOperatingSystem Then
                    ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                            Microsoft.Win32.RegistryHive.LocalMachine, _
                            Microsoft.Win32.RegistryView.Registry64)
                    UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                        Microsoft.Win32.RegistryHive.Users, _
                        Microsoft.Win32.RegistryView.Registry64)

                Else
                    ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                            Microsoft.Win32.RegistryHive.LocalMachine, _
                            Microsoft.Win32.RegistryView.Registry32)
                    UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                        Microsoft.Win32.RegistryHive.Users, _
                        Microsoft.Win32.RegistryView.Registry32)
                End If

                'Try 32 bit

                Try

                    ' As in version 11, the native lookup below runs after this one, so its
                    ' Directory replaces this one when both keys exist.
                    k = ThisKey.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 12.00\EEXP", False)

                    Dir = k.GetValue("Directory").ToString
                Catch m As Exception

                End Try

                'Try 64 bit
                Try
                    k = ThisKey.OpenSubKey("SOFTWARE\Trend\BRINOLIA 12.00\EEXP", False)

                    Dir = k.GetValue("Directory").ToString
                Catch m As Exception
                End Try

                Dim Username1 As String = ""
                'Many user
                Dim SearchName As String
                For Each SearchName In UserKey.GetSubKeyNames()
                    Try
                        ' Each user hive is probed under Software\Trend\BRINOLIA 12.00\EEXP, and
                        ' the first match supplies every value except Directory.
                        k1 = UserKey.OpenSubKey(SearchName & "\Software\Trend\BRINOLIA 12.00\EEXP", False)
                        Username1 = k1.Name
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                Next

                LastUser = k1.GetValue("LastAnl").ToString
                CTRLWindow = CType(k1.GetValue("CtrlWindow").ToString, UInt32)
                ScanFU = k1.GetValue("Scan").ToString
                VersionOld = CUInt(k1.GetValue("Version", 0))
                Ressourcen = Dir + "\Resourcen"

                If VersionOld > 0 Then
                    ' 786432 is 12 × 65536. A stored Version of 786440 gives "8".
                    Vers2 = VersionOld - 786432
                Else
                    Vers2 = 0
                End If

                Ret = Dir & "--##--" & Ressourcen & "--##--" & Vers2 & "--##--" & CTRLWindow & "--##--" & ScanFU & "--##--" & LastUser
            Catch m As Exception
            End Try
        End If

        ' Same steps as version 11, using the BRINOLIA 13.00 keys.
        If Version = 13 Then
            Try
                Dim CTRLWindow As UInt32 = 0
                Dim ScanFU As String = ""
                Dim LastUser As String = ""
                Dim VersionOld As UInt32 = 0
                Dim Vers2 As String = ""
                Dim k As Microsoft.Win32.RegistryKey
                Dim k1 As Microsoft.Win32.RegistryKey

                If Environment.Is64BitOperatingSystem Then
                    ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                            Microsoft.Win32.RegistryHive.LocalMachine, _
                            Microsoft.Win32.RegistryView.Registry64)
                    UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                        Microsoft.Win32.RegistryHive.Users, _
                        Microsoft.Win32.RegistryView.Registry64)

                Else
                    ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                            Microsoft.Win32.RegistryHive.LocalMachine, _
                            Microsoft.Win32.RegistryView.Registry32)
                    UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                        Microsoft.Win32.RegistryHive.Users, _
                        Microsoft.Win32.RegistryView.Registry32)
                End If


                'Try 32 bit

                Try

                    k = ThisKey.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 13.00\EEXP", False)

                    Dir = k.GetValue("Directory").ToString
                Catch m As Exception

                End Try

                'Try 64 bit
                Try
                    k = ThisKey.OpenSubKey("SOFTWARE\Trend\BRINOLIA 13.00\EEXP", False)

                    Dir = k.GetValue("Directory").ToString
                Catch m As Exception
                End Try

                Dim Username1 As String = ""
                'Many user
                Dim SearchName As String
                For Each SearchName In UserKey.GetSubKeyNames()
                    Try
                        ' The search takes the first hive with the 13.00 key, in GetSubKeyNames
                        ' order, and does not consider the other hives.
                        k1 = UserKey.OpenSubKey(SearchName & "\Software\Trend\BRINOLIA 13.00\EEXP", False)
                        Username1 = k1.Name
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                Next

                LastUser = k1.GetValue("LastAnl").ToString
                CTRLWindow = CType(k1.GetValue("CtrlWindow").ToString, UInt32)
                ScanFU = k1.GetValue("Scan").ToString
                VersionOld = CUInt(k1.GetValue("Version", 0))
                Ressourcen = Dir + "\Resourcen"

                If VersionOld > 0 Then
                    ' 851968 is 13 × 65536. A stored Version of 851970 gives "2".
                    Vers2 = VersionOld - 851968
                Else
                    Vers2 = 0
                End If

                Ret = Dir & "--##--" & Ressourcen & "--##--" & Vers2 & "--##--" & CTRLWindow & "--##--" & ScanFU & "--##--" & LastUser
            Catch m As Exception
            End Try
        End If

        ' Same steps as version 11, using the BRINOLIA 14.00 keys.
        If Version = 14 Then
            Try
                Dim CTRLWindow As UInt32 = 0
                Dim ScanFU As String = ""
                Dim LastUser As String = ""
                Dim VersionOld As UInt32 = 0
                Dim Vers2 As String = ""
                Dim k As Microsoft.Win32.RegistryKey
                Dim k1 As Microsoft.Win32.RegistryKey

                If Environment.Is64BitOperatingSystem Then
                    ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                            Microsoft.Win32.RegistryHive.LocalMachine, _
                            Microsoft.Win32.RegistryView.Registry64)
                    UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                        Microsoft.Win32.RegistryHive.Users, _
                        Microsoft.Win32.RegistryView.Registry64)

                Else
                    ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                            Microsoft.Win32.RegistryHive.LocalMachine, _
                            Microsoft.Win32.RegistryView.Registry32)
                    UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                        Microsoft.Win32.RegistryHive.Users, _
                        Microsoft.Win32.RegistryView.Registry32)
                End If


                'Try 32 bit

                Try

                    k = ThisKey.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 14.00\EEXP", False)

                    Dir = k.GetValue("Directory").ToString
                Catch m As Exception

                End Try

                'Try 64 bit
                Try
                    k = ThisKey.OpenSubKey("SOFTWARE\Trend\BRINOLIA 14.00\EEXP", False)

                    Dir = k.GetValue("Directory").ToString
                Catch m As Exception
                End Try

                Dim Username1 As String = ""
                'Many user
                Dim SearchName As String
                For Each SearchName In UserKey.GetSubKeyNames()
                    Try
                        ' A hive that has only older BRINOLIA keys is skipped, because only the
                        ' 14.00 path is opened here.
                        k1 = UserKey.OpenSubKey(SearchName & "\Software\Trend\BRINOLIA 14.00\EEXP", False)
                        Username1 = k1.Name
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                Next

                LastUser = k1.GetValue("LastAnl").ToString
                CTRLWindow = CType(k1.GetValue("CtrlWindow").ToString, UInt32)
                ScanFU = k1.GetValue("Scan").ToString
                VersionOld = CUInt(k1.GetValue("Version", 0))
                Ressourcen = Dir + "\Resourcen"

                If VersionOld > 0 Then
                    ' 917504 is 14 × 65536. A stored Version of 917520 gives "16".
                    Vers2 = VersionOld - 917504
                Else
                    Vers2 = 0
                End If

                Ret = Dir & "--##--" & Ressourcen & "--##--" & Vers2 & "--##--" & CTRLWindow & "--##--" & ScanFU & "--##--" & LastUser
            Catch m As Exception
            End Try
        End If

        ' Same steps as version 11, using the BRINOLIA 15.00 keys.
        If Version = 15 Then
            Try
                Dim CTRLWindow As UInt32 = 0
                Dim ScanFU As String = ""
                Dim LastUser As String = ""
                Dim VersionOld As UInt32 = 0
                Dim Vers2 As String = ""
                Dim k As Microsoft.Win32.RegistryKey
                Dim k1 As Microsoft.Win32.RegistryKey

                If Environment.Is64BitOperatingSystem Then
                    ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                            Microsoft.Win32.RegistryHive.LocalMachine, _
                            Microsoft.Win32.RegistryView.Registry64)
                    UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                        Microsoft.Win32.RegistryHive.Users, _
                        Microsoft.Win32.RegistryView.Registry64)

                Else
                    ThisKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                            Microsoft.Win32.RegistryHive.LocalMachine, _
                            Microsoft.Win32.RegistryView.Registry32)
                    UserKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                        Microsoft.Win32.RegistryHive.Users, _
                        Microsoft.Win32.RegistryView.Registry32)
                End If


                'Try 32 bit

                Try

                    k = ThisKey.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 15.00\EEXP", False)

                    Dir = k.GetValue("Directory").ToString
                Catch m As Exception

                End Try

                'Try 64 bit
                Try
                    k = ThisKey.OpenSubKey("SOFTWARE\Trend\BRINOLIA 15.00\EEXP", False)

                    Dir = k.GetValue("Directory").ToString
                Catch m As Exception
                End Try

                Dim Username1 As String = ""
                'Many user
                Dim SearchName As String
                For Each SearchName In UserKey.GetSubKeyNames()
                    Try
                        ' As in the earlier branches, reading Name on a Nothing key is what sends
                        ' the loop on to the next hive.
                        k1 = UserKey.OpenSubKey(SearchName & "\Software\Trend\BRINOLIA 15.00\EEXP", False)
                        Username1 = k1.Name
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                Next

                LastUser = k1.GetValue("LastAnl").ToString
                CTRLWindow = CType(k1.GetValue("CtrlWindow").ToString, UInt32)
                ScanFU = k1.GetValue("Scan").ToString
                VersionOld = CUInt(k1.GetValue("Version", 0))
                Ressourcen = Dir + "\Resourcen"

                If VersionOld > 0 Then
                    ' 983040 is 15 × 65536. A stored Version of 983045 gives "5".
                    Vers2 = VersionOld - 983040
                Else
                    Vers2 = 0
                End If

                Ret = Dir & "--##--" & Ressourcen & "--##--" & Vers2 & "--##--" & CTRLWindow & "--##--" & ScanFU & "--##--" & LastUser
            Catch m As Exception
            End Try
        End If
        ' Only one If block matches a given Version, so Ret comes from that branch alone. Any
        ' other value, such as 6 or 16, returns Nothing.
        Return Ret

    End Function
End Class
