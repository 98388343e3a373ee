' Determines whether a chosen BRINOLIA release is installed and gathers its settings into a
' Daten_Start record by reading the Windows registry. StartNeu takes a release number and runs
' only the block for that number. Each block tries the machine key first under
' SOFTWARE\Wow6432Node and then under SOFTWARE, so a later successful read overwrites an earlier
' one field by field. From release 11 on, per-user settings come from the first profile under
' HKEY_USERS that holds the matching key. From release 12 on, the presence of the program's
' executable in the found folder sets the final installed flag. Registry failures are swallowed,
' so callers get a record back, possibly only partly filled.
Partial Public Class BrinoliaIniHelper

	''' <summary>
	''' Builds a new Daten_Start for the release number in Version and returns it. Each supported
	''' number has its own If block. The blocks are not chained with ElseIf, but each tests a
	''' different constant, so at most one runs. A number with no block, such as 6 or 23, returns a
	''' record in which only VersionVorhanden and SteamVersion are set, both to False, and every
	''' other field, BRINOLIAVersion included, keeps its Daten_Start default. The blocks share
	''' nothing but the daten object, so their order in the method does not affect the result.
	''' </summary>
	Public Function StartNeu(Version As Integer) As Daten_Start
		Dim daten As New Daten_Start
		' VersionVorhanden starts False so it turns True only through a successful Directory or
		' ApplicationDirectoryPath read or, from release 12 on, the executable check. SteamVersion
		' starts False because releases 7, 8, 9 and 10000 never read a Steam value, and the later
		' releases fall back to False when theirs cannot be read.
		daten.VersionVorhanden = False
		daten.SteamVersion = False
		' Version 10000 reads the Trend\Eisenbahn Now key instead of an BRINOLIA key, with its own
		' value names. It fills only BRINOLIAPath, BRINOLIA_ResPath, Sprache and VersionVorhanden.
		If Version = 10000 Then
			'experts
			daten.BRINOLIAVersion = 10000
			' The outer Try covers opening the base key. Each read below has its own Try, so for
			' this release no registry error reaches the caller, and the record keeps every field
			' that was set before a failure.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing

				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing
				' The view follows the operating system rather than the running process, so a
				' 32-bit process on 64-bit Windows still sees the native registry. Under
				' Registry64 the plain SOFTWARE path is the 64-bit branch and SOFTWARE\Wow6432Node
				' is the 32-bit one, which is why both paths are tried below.
				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
				End If

				' OpenSubKey returns Nothing for a missing key, so the following GetValue throws
				' and the empty Catch moves on. Fields set before the throw stay set: a missing
				' language value still leaves BRINOLIAPath and VersionVorhanden filled.
				Try
					' The 32-bit branch is tried first and the native branch second. When both
					' keys exist, the native values replace these; when only one exists, its
					' values stand alone. On a 32-bit system this path is normally absent, so
					' OpenSubKey gives Nothing and this block ends at the first GetValue.
					regkey2 = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\Eisenbahn Now", False)
					daten.BRINOLIAPath = regkey2.GetValue("ApplicationDirectoryPath").ToString()
					daten.VersionVorhanden = True
					' No separator is inserted here, so this names a folder inside BRINOLIAPath only
					' when the stored directory ends with a backslash.
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "Resourcen"
					daten.Sprache = regkey2.GetValue("language").ToString()
				Catch
				End Try
				Try
					' This runs even when the previous attempt succeeded, and it overwrites field
					' by field. For example, a native key that has a directory but no language
					' value leaves the language from the 32-bit branch in place next to the native
					' path.
					regkey2 = KeyComputer.OpenSubKey("SOFTWARE\Trend\Eisenbahn Now", False)
					daten.BRINOLIAPath = regkey2.GetValue("ApplicationDirectoryPath").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "Resourcen"
					daten.Sprache = regkey2.GetValue("language").ToString()

				Catch
				End Try
			Catch
			End Try
		End If
		' Release 7 takes all its values from the machine key alone. It tries the 32-bit branch,
		' then the native branch, with the same value order in each, and finally reduces the
		' stored Version number by a fixed amount. Language, Steam and MaxRasterpunkte are never
		' read for this release, so Sprache and MaxKnoten keep their defaults.
		If Version = 7 Then
			'experts
			daten.BRINOLIAVersion = 7
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				' Value order matters here. Directory is read first, so VersionVorhanden becomes
				' True as soon as the folder is known, even if LastAnl, CtrlWindow or Scan is
				' missing and the block stops there. BRINOLIASubVersion and BRINOLIA_ResPath are reached
				' only when all three of those values are present.
				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 7.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
					daten.FensterFrei = regkey.GetValue("CtrlWindow").ToString()
					daten.ExTraWert = regkey.GetValue("Scan").ToString()
					' GetValue with a default returns 0 instead of Nothing when the Version value
					' is missing. This line therefore does not throw on absence, and the later > 0
					' test sees 0.
					daten.BRINOLIASubVersion = regkey.GetValue("Version", 0)
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					' A complete native read replaces every field the 32-bit read set. If the
					' native key exists but stops partway, say at a missing Scan value, the record
					' mixes the native Directory, LastAnl and CtrlWindow with the Scan, Version
					' and resource path taken from the 32-bit branch.
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 7.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
					daten.FensterFrei = regkey.GetValue("CtrlWindow").ToString()
					daten.ExTraWert = regkey.GetValue("Scan").ToString()
					daten.BRINOLIASubVersion = regkey.GetValue("Version", 0)
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try

				' Turns the raw registry number into a release-relative sub-version. For example,
				' a stored Version of 458760 gives 458760 - 458757 = 3. A missing value arrives
				' here as 0, and any value that is not positive also ends as 0.
				If daten.BRINOLIASubVersion > 0 Then
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 458757
				Else
					daten.BRINOLIASubVersion = 0
				End If

			Catch
			End Try
		End If
		' Release 8 repeats the release 7 steps with the BRINOLIA 8.00 key names. The same value
		' order decides which fields survive a missing value, and only the subtracted constant
		' differs.
		If Version = 8 Then
			'experts
			daten.BRINOLIAVersion = 8
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 8.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
					daten.FensterFrei = regkey.GetValue("CtrlWindow").ToString()
					daten.ExTraWert = regkey.GetValue("Scan").ToString()
					daten.BRINOLIASubVersion = regkey.GetValue("Version", 0)
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 8.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
					daten.FensterFrei = regkey.GetValue("CtrlWindow").ToString()
					daten.ExTraWert = regkey.GetValue("Scan").ToString()
					daten.BRINOLIASubVersion = regkey.GetValue("Version", 0)
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try

				' Example: a stored Version of 524294 becomes 524294 - 524291 = 3, while a missing
				' value stays 0.
				If daten.BRINOLIASubVersion > 0 Then
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 524291
				Else
					daten.BRINOLIASubVersion = 0
				End If

			Catch
			End Try
		End If
		' Release 9 repeats the release 7 steps with the BRINOLIA 9.00 keys. Sprache, SteamVersion
		' and MaxKnoten are left untouched for this release as well.
		If Version = 9 Then
			'experts
			daten.BRINOLIAVersion = 9
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 9.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
					daten.FensterFrei = regkey.GetValue("CtrlWindow").ToString()
					daten.ExTraWert = regkey.GetValue("Scan").ToString()
					daten.BRINOLIASubVersion = regkey.GetValue("Version", 0)
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 9.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
					daten.FensterFrei = regkey.GetValue("CtrlWindow").ToString()
					daten.ExTraWert = regkey.GetValue("Scan").ToString()
					daten.BRINOLIASubVersion = regkey.GetValue("Version", 0)
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try

				' Example: a stored Version of 589827 becomes 589827 - 589825 = 2.
				If daten.BRINOLIASubVersion > 0 Then
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 589825
				Else
					daten.BRINOLIASubVersion = 0
				End If

			Catch
			End Try
		End If
		' Release 10 follows the release 7 value order for its own keys and also reads
		' MaxRasterpunkte. It is the first numbered release that sets Sprache and SteamVersion,
		' and it takes them from the BRINOLIA 12.00 machine key rather than from its own.
		If Version = 10 Then
			'experts
			daten.BRINOLIAVersion = 10
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 10.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
					daten.FensterFrei = regkey.GetValue("CtrlWindow").ToString()
					daten.ExTraWert = regkey.GetValue("Scan").ToString()
					daten.BRINOLIASubVersion = regkey.GetValue("Version", 0)
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
					' MaxKnoten is read last and without ToString, so a missing MaxRasterpunkte
					' value does not throw here. This step is reached only when every earlier
					' value in the key was present.
					daten.MaxKnoten = regkey.GetValue("MaxRasterpunkte")
				Catch
				End Try
				' For version 10, Language, Steam and LastAnl come from the BRINOLIA 12.00 key, native
				' view only. This block sits between the two BRINOLIA 10.00 attempts, so a native BRINOLIA
				' 10.00 key read afterwards overwrites LastAnl again.
				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 12.00\EEXP", False)
					' Language is read first. If it is missing, the block stops before Steam and
					' LastAnl, and the Catch only resets SteamVersion. If Language exists but the
					' Steam read or its assignment fails, Sprache stays set while SteamVersion
					' returns to False.
					daten.Sprache = regkey.GetValue("Language").ToString()
					daten.SteamVersion = regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Try
					' This is read last, so its LastAnl replaces the one taken from BRINOLIA 12.00.
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 10.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
					daten.FensterFrei = regkey.GetValue("CtrlWindow").ToString()
					daten.ExTraWert = regkey.GetValue("Scan").ToString()
					daten.BRINOLIASubVersion = regkey.GetValue("Version", 0)
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
					daten.MaxKnoten = regkey.GetValue("MaxRasterpunkte")
				Catch
				End Try

				' Example: a stored Version of 655363 becomes 655363 - 655360 = 3. Because the
				' native BRINOLIA 10.00 read runs after the 32-bit one, its Version value is the
				' one reduced here whenever that read got that far.
				If daten.BRINOLIASubVersion > 0 Then
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 655360
				Else
					daten.BRINOLIASubVersion = 0
				End If


			Catch

			End Try
		End If
		' From release 11 on, the machine key supplies the install folder, language, Steam flag
		' and a first LastAnl. The window, scan, version and MaxRasterpunkte values come from one
		' user profile's key under HKEY_USERS. Unlike releases 7 to 10, the per-user reads below
		' have no Try of their own, so any failure there ends the whole block in the outer Catch.
		If Version = 11 Then
			' experts
			daten.BRINOLIAVersion = 11
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					' Only Directory is read from each machine branch here. VersionVorhanden
					' becomes True as soon as either branch has a folder, even if no user profile
					' has the key.
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 11.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
				Catch
				End Try
				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 11.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
				Catch
				End Try
				Dim Name As String = ""

				' Walks the HKEY_USERS subkeys in the order GetSubKeyNames returns them and keeps
				' the first whose Software branch contains the BRINOLIA 11.00\EEXP key. Later
				' profiles are never examined, so with several users the chosen settings depend on
				' that order.
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 11.00\EEXP", False)
						' Reading Name acts as the existence test. OpenSubKey gives Nothing for a
						' profile without the key, this property access then throws, and the Catch
						' moves on to the next profile, so Exit For is reached only for a key that
						' exists. When no profile matches, regkey2 ends the loop as Nothing.
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				' The native machine key is reopened for Language, Steam and LastAnl, and the
				' 32-bit branch is not consulted for these values. A release found only in the
				' 32-bit branch therefore keeps its default language and a False Steam flag.
				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 11.00\EEXP", False)
					daten.Sprache = regkey.GetValue("Language").ToString()
					daten.SteamVersion = regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				' The per-user LastAnl replaces the machine value read just above. When no profile
				' had the key, regkey2 is Nothing, so this line throws into the outer Catch.
				' Everything below is then skipped, and the machine LastAnl stays in place.
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString()
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				' For version 11, BRINOLIA_ResPath is set only here, so it stays unset when the user
				' key or one of its earlier values is missing.
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				' Example: a stored Version of 720898 becomes 720898 - 720896 = 2.
				If daten.BRINOLIASubVersion > 0 Then
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 720896
				Else
					daten.BRINOLIASubVersion = 0
				End If

			Catch

			End Try
		End If
		' Release 12 repeats the release 11 steps with the BRINOLIA 12.00 keys and then checks for
		' the executable file in the install folder.
		If Version = 12 Then
			' experts
			daten.BRINOLIAVersion = 12
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 12.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
				Catch
				End Try
				Try
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 12.00\EEXP", False)
					daten.BRINOLIAPath = regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
				Catch
				End Try
				Dim Name As String = ""

				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						' This is the same first-match search over user profiles as in release 11,
						' with the BRINOLIA 12.00 path. Reading Name again makes a missing key
						' throw, so the search moves on to the next profile.
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 12.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				Try
					' As in release 11, Language, Steam and the machine LastAnl come from the
					' native branch only. The LastAnl set here survives only when the per-user
					' read below throws before replacing it.
					regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 12.00\EEXP", False)
					daten.Sprache = regkey.GetValue("Language").ToString()
					daten.SteamVersion = regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString()
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				' For version 12, BRINOLIA_ResPath is set only here, so it stays unset when the user
				' key or one of its earlier values is missing.
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' Example: a stored Version of 786437 becomes 786437 - 786432 = 5.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 786432
				Else
					daten.BRINOLIASubVersion = 0
				End If

				' The final installed flag depends only on whether BRINOLIA12.exe exists in BRINOLIAPath,
				' and it replaces the registry-based value. This check runs only when every step
				' above succeeded; otherwise VersionVorhanden keeps the registry result.
				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA12.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If
			Catch

			End Try
		End If
		' From version 13 on, BRINOLIA_ResPath is set along with the machine key, so it is filled even
		' when no user profile has the key.
		If Version = 13 Then
			' experts
			daten.BRINOLIAVersion = 13
			' Release 13 is the pattern repeated by releases 14 to 22. It reads both machine
			' branches for the folder, then the native branch for Language, Steam and LastAnl,
			' then the first matching user profile, then the sub-version step and the executable
			' check. Here the language read comes before the profile search, the reverse of
			' releases 11 and 12. This changes nothing, because neither step uses the other's
			' result.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 13.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 13.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try

				Try
					' If this native read fails before LastAnl, LetzteAnlage is filled only by the
					' per-user read below. If it succeeds, the per-user LastAnl still replaces it.
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 13.00\EEXP", False)
					daten.Sprache = Regkey.GetValue("Language").ToString()
					daten.SteamVersion = Regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = Regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Dim Name As String = ""
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						' As in release 11, the first profile whose BRINOLIA 13.00 key opens is
						' used. When none has it, regkey2 is Nothing and the first GetValue below
						' throws into the outer Catch.
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 13.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				' Set again before the per-user reads, so a failure below cannot leave it unset
				' once BRINOLIAPath is known.
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				' From here each value is read straight from regkey2 with no inner Try, so the
				' first missing value ends the block. For example, a missing Scan leaves
				' LetzteAnlage and FensterFrei set but skips the sub-version step, MaxKnoten and
				' the executable check.
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString()
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' Example: a stored Version of 851972 becomes 851972 - 851968 = 4.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 851968
				Else
					daten.BRINOLIASubVersion = 0
				End If

				' Only reached when the user key and all its values were read; the existence of
				' BRINOLIA13.exe then decides the installed flag.
				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA13.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If
			Catch

			End Try
		End If

		' Same steps as version 13, using the BRINOLIA 14.00 keys and the BRINOLIA14.exe check.
		If Version = 14 Then
			' experts
			daten.BRINOLIAVersion = 14
			' Release 14 follows release 13 step for step. Only the key names, the subtracted
			' constant and the executable name differ.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 14.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 14.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					' This reads the native branch only, as in release 13. A release 14 key
					' present solely in the 32-bit branch gives a folder but keeps the default
					' language and a False Steam flag.
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 14.00\EEXP", False)
					daten.Sprache = Regkey.GetValue("Language").ToString()
					daten.SteamVersion = Regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = Regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Dim Name As String = ""
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						' This is the first-match profile search with the BRINOLIA 14.00 path. A
						' profile without the key throws on the Name access and is passed over.
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 14.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				' The per-user LastAnl overrides the machine value read above. If regkey2 is
				' Nothing, this is the line that ends the block.
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' Example: a stored Version of 917506 becomes 917506 - 917504 = 2.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 917504
				Else
					daten.BRINOLIASubVersion = 0
				End If

				' The file test uses the final BRINOLIAPath, which comes from the native branch
				' when both branches hold a Directory. A folder found only in the 32-bit branch is
				' still tested, because BRINOLIAPath keeps that value.
				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA14.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If

			Catch

			End Try
		End If

		' Same steps as version 13, using the BRINOLIA 15.00 keys and the BRINOLIA15.exe check.
		If Version = 15 Then
			' experts
			daten.BRINOLIAVersion = 15
			' Release 15 repeats release 13 with the BRINOLIA 15.00 keys, its own subtracted
			' constant and the BRINOLIA15.exe check.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 15.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 15.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					' As in the earlier releases, the Catch below only resets SteamVersion. A
					' Sprache value read before the failure is kept.
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 15.00\EEXP", False)
					daten.Sprache = Regkey.GetValue("Language").ToString()
					daten.SteamVersion = Regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = Regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Dim Name As String = ""
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						' This is the first-match profile search with the BRINOLIA 15.00 path. The
						' loop ends with regkey2 as Nothing when no profile holds the key.
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 15.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"

				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				' MaxRasterpunkte is read without ToString, so its absence does not end the block
				' at this step, unlike a missing LastAnl, CtrlWindow or Scan.
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' Example: a stored Version of 983043 becomes 983043 - 983040 = 3.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 983040
				Else
					daten.BRINOLIASubVersion = 0
				End If

				' This runs only after every per-user read succeeded. The file test, not the
				' registry, then decides VersionVorhanden, so a key whose folder lacks
				' BRINOLIA15.exe reports False.
				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA15.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If
			Catch

			End Try
		End If

		' Same steps as version 13, using the BRINOLIA 16.00 keys and the BRINOLIA16.exe check.
		If Version = 16 Then
			' experts
			daten.BRINOLIAVersion = 16
			' Release 16 repeats release 13 with the BRINOLIA 16.00 keys. It subtracts 1048576,
			' and releases 17 to 22 subtract the same amount.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 16.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 16.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 16.00\EEXP", False)
					daten.Sprache = Regkey.GetValue("Language").ToString()
					daten.SteamVersion = Regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = Regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Dim Name As String = ""
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 16.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' Example: a stored Version of 1048579 becomes 1048579 - 1048576 = 3.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 1048576
				Else
					daten.BRINOLIASubVersion = 0
				End If

				' The file test overrides the registry-based flag only on this path. If any
				' per-user read failed, VersionVorhanden keeps the value set by the Directory
				' reads.
				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA16.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If
			Catch

			End Try
		End If

		' Same steps as version 13, using the BRINOLIA 17.00 keys and the BRINOLIA17.exe check.
		If Version = 17 Then
			' experts
			daten.BRINOLIAVersion = 17
			' Release 17 repeats release 13 with the BRINOLIA 17.00 keys and the BRINOLIA17.exe
			' check.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 17.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 17.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 17.00\EEXP", False)
					daten.Sprache = Regkey.GetValue("Language").ToString()
					daten.SteamVersion = Regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = Regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Dim Name As String = ""
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 17.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' This subtracts the same 1048576 as release 16, so a stored Version of
					' 1048577 gives 1 here as well.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 1048576
				Else
					daten.BRINOLIASubVersion = 0
				End If

				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA17.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If
			Catch

			End Try
		End If

		' Same steps as version 13, using the BRINOLIA 18.00 keys and the BRINOLIA18.exe check.
		If Version = 18 Then
			' experts
			daten.BRINOLIAVersion = 18
			' Release 18 repeats release 13 with the BRINOLIA 18.00 keys. Like the other releases,
			' its profile search stops at the first profile holding the key.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 18.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 18.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 18.00\EEXP", False)
					daten.Sprache = Regkey.GetValue("Language").ToString()
					daten.SteamVersion = Regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = Regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Dim Name As String = ""
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 18.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' Example: a stored Version of 1048586 becomes 1048586 - 1048576 = 10.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 1048576
				Else
					daten.BRINOLIASubVersion = 0
				End If

				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA18.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If
			Catch

			End Try
		End If

		' Same steps as version 13, using the BRINOLIA 19.00 keys and the BRINOLIA19.exe check.
		If Version = 19 Then
			' experts
			daten.BRINOLIAVersion = 19
			' Release 19 repeats release 13 with the BRINOLIA 19.00 keys and the BRINOLIA19.exe
			' check.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 19.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 19.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 19.00\EEXP", False)
					daten.Sprache = Regkey.GetValue("Language").ToString()
					daten.SteamVersion = Regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = Regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Dim Name As String = ""
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 19.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' Example: a stored Version of 1048578 becomes 1048578 - 1048576 = 2, and a
					' missing value stays 0.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 1048576
				Else
					daten.BRINOLIASubVersion = 0
				End If

				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA19.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If
			Catch

			End Try
		End If

		' Same steps as version 13, using the BRINOLIA 20.00 keys and the BRINOLIA20.exe check.
		If Version = 20 Then
			' experts
			daten.BRINOLIAVersion = 20
			' Release 20 repeats release 13 with the BRINOLIA 20.00 keys and the BRINOLIA20.exe
			' check.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 20.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 20.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 20.00\EEXP", False)
					daten.Sprache = Regkey.GetValue("Language").ToString()
					daten.SteamVersion = Regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = Regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Dim Name As String = ""
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 20.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' Example: a stored Version of 1048580 becomes 1048580 - 1048576 = 4.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 1048576
				Else
					daten.BRINOLIASubVersion = 0
				End If

				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA20.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If
			Catch

			End Try
		End If

		' Same steps as version 13, using the BRINOLIA 21.00 keys and the BRINOLIA21.exe check.
		If Version = 21 Then
			' experts
			daten.BRINOLIAVersion = 21
			' Release 21 repeats release 13 with the BRINOLIA 21.00 keys and the BRINOLIA21.exe
			' check.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 21.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 21.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 21.00\EEXP", False)
					daten.Sprache = Regkey.GetValue("Language").ToString()
					daten.SteamVersion = Regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = Regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Dim Name As String = ""
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 21.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString()
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' Example: a stored Version of 1048581 becomes 1048581 - 1048576 = 5.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 1048576
				Else
					daten.BRINOLIASubVersion = 0
				End If

				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA21.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If
			Catch

			End Try
		End If

		' Same steps as version 13, using the BRINOLIA 22.00 keys and the BRINOLIA22.exe check.
		If Version = 22 Then
			' experts
			daten.BRINOLIAVersion = 22
			' Release 22 repeats release 13 with the BRINOLIA 22.00 keys and the BRINOLIA22.exe
			' check.
			Try
				Dim KeyComputer As Microsoft.Win32.RegistryKey = Nothing
				Dim KeyUser As Microsoft.Win32.RegistryKey = Nothing
				Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
				Dim regkey2 As Microsoft.Win32.RegistryKey = Nothing

				If System.Environment.Is64BitOperatingSystem Then
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry64)
				Else
					KeyComputer = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
					KeyUser = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.Users, Microsoft.Win32.RegistryView.Registry32)
				End If

				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Wow6432Node\Trend\BRINOLIA 22.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 22.00\EEXP", False)
					daten.BRINOLIAPath = Regkey.GetValue("Directory").ToString()
					daten.VersionVorhanden = True
					daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				Catch
				End Try
				Try
					Regkey = KeyComputer.OpenSubKey("SOFTWARE\Trend\BRINOLIA 22.00\EEXP", False)
					daten.Sprache = Regkey.GetValue("Language").ToString()
					daten.SteamVersion = Regkey.GetValue("Steam").ToString()
					daten.LetzteAnlage = Regkey.GetValue("LastAnl").ToString()
				Catch
					daten.SteamVersion = False
				End Try
				Dim Name As String = ""
				For Each element As String In KeyUser.GetSubKeyNames()
					Try
						regkey2 = KeyUser.OpenSubKey(element & "\Software\Trend\BRINOLIA 22.00\EEXP", False)
						Name = regkey2.Name
						Exit For
					Catch ex As Exception
					End Try
				Next
				daten.BRINOLIA_ResPath = daten.BRINOLIAPath & "\Resourcen"
				' Visual Basic treats ToString written without parentheses the same as ToString(),
				' so this read behaves like the other per-user reads.
				daten.LetzteAnlage = regkey2.GetValue("LastAnl").ToString
				daten.FensterFrei = regkey2.GetValue("CtrlWindow").ToString
				daten.ExTraWert = regkey2.GetValue("Scan").ToString()
				daten.BRINOLIASubVersion = regkey2.GetValue("Version", 0)
				daten.MaxKnoten = regkey2.GetValue("MaxRasterpunkte")

				If daten.BRINOLIASubVersion > 0 Then
					' Example: a stored Version of 1048582 becomes 1048582 - 1048576 = 6.
					daten.BRINOLIASubVersion = daten.BRINOLIASubVersion - 1048576
				Else
					daten.BRINOLIASubVersion = 0
				End If

				' The file check is reached only when the user profile key and all its string
				' values were read. Otherwise VersionVorhanden stays as set by the machine
				' Directory reads.
				If System.IO.File.Exists(daten.BRINOLIAPath & "\BRINOLIA22.exe") Then
					daten.VersionVorhanden = True
				Else
					daten.VersionVorhanden = False
				End If
			Catch

			End Try
		End If
		' The same daten object is returned for every outcome. Fields that no step reached keep
		' their Daten_Start defaults. VersionVorhanden can be True even when later reads failed,
		' because it is set right after the folder read.
		Return daten
	End Function


End Class
