Option Strict Off
Option Explicit On

Module TORTERIO_REGISTRY
	
	'Hauptkeys
	Private Const HKEY_CLASSES_ROOT As Integer = &H80000000
	''' <summary>
	''' Only HKEY_CURRENT_USER is Public, so it is the one root that code outside this module can
	''' pass to the TORTERIO_REG_* helpers by name.
	''' </summary>
	Public Const HKEY_CURRENT_USER As Integer = &H80000001
	Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
	Private Const HKEY_PERFORMANCE_DATA As Integer = &H80000004
	Private Const HKEY_CURRENT_CONFIG As Integer = &H80000005
	Private Const HKEY_DYN_DATA As Integer = &H80000006
	
	Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
	Private Declare Function RegCreateKey Lib "advapi32.dll"  Alias "RegCreateKeyA"(ByVal hKey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
	Private Declare Function RegDeleteValue Lib "advapi32.dll"  Alias "RegDeleteValueA"(ByVal hKey As Integer, ByVal lpValueName As String) As Integer
	''' <summary>
	''' The two RegQueryValueEx overloads differ only in lpData: a String buffer for text, or a
	''' ByRef Integer for four-byte data. The argument type picks the overload.
	''' </summary>
	Private Declare Function RegQueryValueEx Lib "advapi32.dll"  Alias "RegQueryValueExA"(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
	Private Declare Function RegQueryValueEx Lib "advapi32.dll"  Alias "RegQueryValueExA"(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Integer, ByRef lpcbData As Integer) As Integer
	''' <summary>
	''' RegSetValueEx is overloaded the same way: a String for REG_SZ data, or a ByRef Integer for
	''' REG_DWORD data.
	''' </summary>
	Private Declare Function RegSetValueEx Lib "advapi32.dll"  Alias "RegSetValueExA"(ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer
	Private Declare Function RegSetValueEx Lib "advapi32.dll"  Alias "RegSetValueExA"(ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpData As Integer, ByVal cbData As Integer) As Integer
	Private Declare Function RegEnumKeyEx Lib "advapi32.dll"  Alias "RegEnumKeyExA"(ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpName As String, ByRef lpcbName As Integer, ByVal lpReserved As Integer, ByVal lpClass As String, ByRef lpcbClass As Integer, ByRef lpftLastWriteTime As Object) As Integer
	Private Declare Function RegOpenKey Lib "advapi32.dll"  Alias "RegOpenKeyA"(ByVal hKey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
	
	' Windows Version und Serial aus Windows
	' Registry Keys Declaration für Windows Version und Windows Serial Ermittlung
	Private Const REG_WindowsSerialPath As String = "Software\Microsoft\Internet Explorer\Registration"
	Private Const REG_WindowsSerialPathW7 As String = "Software\Microsoft\Windows NT\CurrentVersion"
	Private Const REG_WindowsSerialValue As String = "Productid"
	
	' Registry Value Types
	Private Const REG_NONE As Short = 0
	Private Const REG_SZ As Short = 1
	Private Const REG_EXPAND_SZ As Short = 2
	Private Const REG_BINARY As Short = 3
	Private Const REG_DWORD As Short = 4
	Private Const REG_DWORD_LITTLE_ENDIAN As Short = 4
	Private Const REG_DWORD_BIG_ENDIAN As Short = 5
	Private Const REG_LINK As Short = 6
	Private Const REG_MULTI_SZ As Short = 7

    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer

	''' <summary>
	''' Tries the first key path and falls back to the second only when the first returns an empty
	''' string. A missing key, missing value or failed read all come back empty from
	''' TORTERIO_REG_GetString.
	''' </summary>
	Public Function TORTERIO_getWindowsSerial() As String
		' hinterlegte Windows Serial auslesen
		Dim TmpSerial As String = TORTERIO_REG_GetString(HKEY_LOCAL_MACHINE, REG_WindowsSerialPath, REG_WindowsSerialValue)

		If TmpSerial = vbNullString Then
			TmpSerial = TORTERIO_REG_GetString(HKEY_LOCAL_MACHINE, REG_WindowsSerialPathW7, REG_WindowsSerialValue)
		End If

		Return  TmpSerial

	End Function
	
	''' <summary>
	''' Stores CStr(wert) under the uppercased product name, in a section named after the current
	''' major version. Each major version therefore keeps its own copy. Any error is cleared and
	''' reported as False.
	''' </summary>
	Public Function TORTERIO_SAVEREG(ByVal Name As String, ByVal wert As Object) As Boolean ' Speichert einen Wert (für jede Version einzeln)
		On Error Resume Next

		SaveSetting(UCase(My.Application.Info.ProductName), TORTERIO_REGDIR(My.Application.Info.Version.Major), Name, CStr(wert))
		If Err.Number Then
			Err.Clear()
			TORTERIO_SAVEREG = False
		Else
			TORTERIO_SAVEREG = True
		End If
		On Error GoTo 0
	End Function
	
	''' <summary>
	''' Walks from the current major version down to 0 and returns the first stored value found. For
	''' example, at version 3 with a value saved only under section "1", it checks "3", then "2",
	''' and stops at "1". When the stored value matches def_wert after conversion, or nothing is
	''' found, def_wert is written back under the current version.
	''' </summary>
	Public Function TORTERIO_GETREG(ByVal Name As String, ByVal def_wert As Object) As Object ' Gibt einen Eintrag zurück oder nimmt den Defaultwert
		Dim release As Integer
		Dim ret As Object
		release = My.Application.Info.Version.Major
		
		Do While CShort(release) >= 0
			ret = GetSetting(UCase(My.Application.Info.ProductName), TORTERIO_REGDIR(release), Name, "REGISTRYVALUENOTPRESENTMARKER")
			
			' The marker string is the default that GetSetting returns when the value is absent,
			' which separates "not stored" from an empty stored string.
			If ret <> "REGISTRYVALUENOTPRESENTMARKER" Then Exit Do
			release = release - 1
		Loop
		
		' release drops below 0 only when every section down to "0" lacked the value.
		If release < 0 Then ret = def_wert
		
		' The type name of def_wert decides how the stored text is converted. Example: with
		' def_wert = 5 (Integer) and "7" stored, Int(Val("7")) = 7 differs from 5, so 7 is
		' returned as a number. With "5" stored, 5 is rewritten to the current version section and
		' ret stays the string "5".
		Select Case UCase(TypeName(def_wert))
			Case "INTEGER"
				If Int(Val(ret)) = def_wert Then
					' Keine Abfrage ob True oder False
					TORTERIO_SAVEREG(Name, def_wert)
				Else
					ret = Int(Val(ret))
				End If
			Case "LONG"
				If Int(Val(ret)) = def_wert Then
					' Keine Abfrage ob True oder False
					TORTERIO_SAVEREG(Name, def_wert)
				Else
					ret = Int(Val(ret))
				End If
				
			Case "SINGLE"
				If Val(ret) = def_wert Then
					' Keine Abfrage ob True oder False
					TORTERIO_SAVEREG(Name, def_wert)
				Else
					ret = Val(ret)
				End If
				
			Case "DOUBLE"
				If Val(ret) = def_wert Then
					' Keine Abfrage ob True oder False
					TORTERIO_SAVEREG(Name, def_wert)
				Else
					ret = Val(ret)
				End If
				
			Case "BOOLEAN"
				If CBool(ret) = def_wert Then
					' Keine Abfrage ob True oder False
					TORTERIO_SAVEREG(Name, def_wert)
				Else
					ret = CBool(ret)
				End If
				
			Case "OPTIONBUTTON"
				If CBool(ret) = def_wert Then
					' Keine Abfrage ob True oder False
					TORTERIO_SAVEREG(Name, def_wert)
				Else
					ret = CBool(ret)
				End If
				
			Case Else
				' For any other type, the raw string is returned unconverted, and it is re-saved
				' only when it equals def_wert.
				If ret = def_wert Then TORTERIO_SAVEREG(Name, def_wert)
				
		End Select
		
		TORTERIO_GETREG = ret
	End Function
	
	''' <summary>
	''' An empty T_VERSION deletes the whole product section with all version subsections. Otherwise
	''' only the named version subsection is deleted.
	''' </summary>
	Public Function TORTERIO_DELALLREG(Optional ByRef T_VERSION As String = "") As Boolean ' Lösche alle Einträge ( ) oder nur einen Versionsabschnitt
		On Error Resume Next
		If T_VERSION = "" Then
			DeleteSetting(UCase(My.Application.Info.ProductName))
		Else
			DeleteSetting(UCase(My.Application.Info.ProductName), T_VERSION)
		End If
		
		If Err.Number Then
			TORTERIO_DELALLREG = False
		Else
			TORTERIO_DELALLREG = True
		End If
		On Error GoTo 0
	End Function
	
	''' <summary>
	''' Keeps the characters before the first "," or "." in the text form of release_string, for
	''' example "12.5" becomes "12". If nothing precedes the separator, it returns "0".
	''' </summary>
	Public Function TORTERIO_REGDIR(ByRef release_string As Object) As String
		Dim T_CODE As String
		Dim T_NEW_CODE As String
		Dim C As Integer
		Dim D As String
		
		T_CODE = release_string
		
		For C = 0 To Len(release_string) - 1
			D = Left(T_CODE, 1)
			If D = "," Or D = "." Then Exit For 
			T_NEW_CODE = T_NEW_CODE & Left(T_CODE, 1)
			T_CODE = Right(T_CODE, Len(T_CODE) - 1)
		Next C
		
		If Len(T_NEW_CODE) > 0 Then
			TORTERIO_REGDIR = T_NEW_CODE
		Else
			TORTERIO_REGDIR = "0"
		End If
	End Function
	
	' -----------------------------
	'Lädt ein Passwort in die Registrierung
	Public Function TORTERIO_SAVEREG_PWD(ByVal Name As String, ByVal wert As String) As Boolean ' Speichert einen Wert
		' Each character becomes its character code written in reverse, prefixed with one digit
		' equal to 7 minus the digit count. Example: "A" has code 65, giving prefix 7-2 = 5, then
		' "56", so "A" is stored as "556".
		Dim A As Object
		Dim B As Object
		
		On Error GoTo L0
		
		Dim CODE_STRING As String
		Dim S1 As String
		
		CODE_STRING = ""
		
		For A = 1 To Len(wert)
			S1 = Asc(Mid(wert, A, 1))
			CODE_STRING = CODE_STRING & CStr(7 - Len(S1))
			For B = Len(S1) To 1 Step - 1
				CODE_STRING = CODE_STRING & Mid(S1, B, 1)
			Next B
		Next A
		
		' The encoded string goes to the same per-version section that TORTERIO_SAVEREG uses, so
		' TORTERIO_GETREG_PWD reads it back from the current major version only.
		SaveSetting(UCase(My.Application.Info.ProductName), TORTERIO_REGDIR(My.Application.Info.Version.Major), Name, CODE_STRING)
		TORTERIO_SAVEREG_PWD = True
L0: 
		If Err.Number Then
			Err.Clear()
			TORTERIO_SAVEREG_PWD = False
		End If
		On Error GoTo 0
	End Function
	
	' liest ein Passwort aus der Registrierung
	Public Function TORTERIO_GETREG_PWD(ByRef Name As String, ByRef def_wert As String) As String
		Dim CODE_STRING As String
		Dim A As Object
		Dim B As String
		Dim C As Object
		Dim ret As String
		
		TORTERIO_GETREG_PWD = ""
		
		ret = GetSetting(UCase(My.Application.Info.ProductName), TORTERIO_REGDIR(My.Application.Info.Version.Major), Name, def_wert)
		
		If ret = def_wert Then TORTERIO_SAVEREG_PWD(Name, def_wert)
		
		For A = 1 To Len(ret)
			' The prefix digit at position A gives the length of the digit run that follows. For
			' "556", Mid reads 7-5 = 2 characters, "56", which reversed is "65", giving Chr(65) =
			' "A".
			CODE_STRING = Mid(ret, A + 1, 7 - Val(Mid(ret, A, 1)))
			
			B = ""
			For C = Len(CODE_STRING) To 1 Step - 1
				B = B & Mid(CODE_STRING, C, 1)
			Next C
			
			TORTERIO_GETREG_PWD = TORTERIO_GETREG_PWD & Chr(CInt(B))
			' Skips past the digit run; the loop's own step of 1 then lands on the next prefix
			' digit.
			A = A + Len(CODE_STRING)
		Next A
	End Function
	
	'
	'   RegQueryStringValue
	'   Return string value of registry key
	'
	Public Function RegQueryStringValue(ByVal hKey As Integer, ByVal strValueName As String) As String
		Dim lValueType As Integer
		Dim strBuffer As String
		Dim lDataBufferSize As Integer
		Dim shortData As Integer
		Dim lResult As Integer

		RegQueryStringValue = ""
		lResult = RegQueryValueEx(hKey, strValueName, 0, lValueType, vbNullString, lDataBufferSize)
		If lResult = 0 Then
			If lValueType = REG_SZ Then
				' The buffer is sized from the first call, so the second call can hold the whole
				' value including its terminating null.
				strBuffer = New String(vbNullChar, lDataBufferSize)

				lResult = RegQueryValueEx(hKey, strValueName, 0, 0, strBuffer, lDataBufferSize)
				If lResult = 0 Then
					' Cuts the text at the first null character, which drops the terminator and
					' any unused buffer space.
					RegQueryStringValue = Left(strBuffer, InStr(1, strBuffer, vbNullChar, CompareMethod.Binary) - 1)
				End If
			ElseIf lValueType = REG_BINARY Then
				' REG_BINARY data is read into a four-byte Integer and returned as its decimal
				' text.
				lResult = RegQueryValueEx(hKey, strValueName, 0, 0, shortData, lDataBufferSize)
				If lResult = 0 Then RegQueryStringValue = CStr(shortData)
			End If
		End If
	End Function
	
	'
	'   DWord registry helper function
	'   Return DWord value of registry key
	Public Function RegQueryDWordValue(ByVal hKey As Integer, ByVal ValueName As String) As Integer
		Dim lValueType As Integer
		Dim lDataBufferSize As Integer
		Dim shortData As Integer
		Dim lResult As Integer
		Dim lReturnValue As Integer

		lResult = RegQueryValueEx(hKey, ValueName, 0, lValueType, vbNullString, lDataBufferSize)
		If lResult = 0 Then
			lResult = RegQueryValueEx(hKey, ValueName, 0, 0, shortData, lDataBufferSize)
			If lResult = 0 Then lReturnValue = shortData
		End If

		RegQueryDWordValue = lReturnValue
	End Function


	Public Function TORTERIO_REG_GetString(ByRef hKey As Integer, ByRef strPath As String, ByRef strValue As String) As String
		Dim lResult As Integer
		Dim hNewHkey As Integer
		On Error GoTo L0
		
		' The path is taken ByRef, so stripping the leading backslash also changes the caller's
		' variable.
		If Left(strPath, 1) = "\" Then strPath = Mid(strPath, 2)
		
		lResult = RegOpenKey(hKey, strPath, hNewHkey)
		
		If lResult = 0 Then TORTERIO_REG_GetString = RegQueryStringValue(hNewHkey, strValue)
		
		RegCloseKey(hNewHkey)
		
L0: 
		' A raised error or a non-zero result from RegOpenKey forces an empty string. As a result,
		' "" covers both "not found" and "empty value".
		If Err.Number Or lResult Then TORTERIO_REG_GetString = ""
		On Error GoTo 0
	End Function
	
	''' <summary>
	''' RegCreateKey opens the key, or creates it if it is absent, and the value is then written as
	''' REG_SZ.
	''' </summary>
	Public Function TORTERIO_REG_SetString(ByRef hKey As Integer, ByRef sPath As String, ByRef sValue As String, ByRef iData As String) As Boolean
		Dim l_Reg_Result As Integer
		Dim h_New_Key As Object = Nothing
		On Error GoTo L0
		
		If Left(sPath, 1) = "\" Then sPath = Mid(sPath, 2)
		
		l_Reg_Result = RegCreateKey(hKey, sPath, h_New_Key)
		' cbData is Len(iData), the character count of the text.
		If l_Reg_Result = 0 Then l_Reg_Result = RegSetValueEx(h_New_Key, sValue, 0, REG_SZ, iData, Len(iData))
		
		RegCloseKey(h_New_Key)
L0: 
		' The function defaults to True, and both error handling and normal flow reach this label,
		' so any raised error or non-zero API result turns it False.
		TORTERIO_REG_SetString = True
		If Err.Number Or l_Reg_Result Then TORTERIO_REG_SetString = False
		On Error GoTo 0
	End Function
	
	''' <summary>
	''' Same flow as TORTERIO_REG_SetString, but the data is written as REG_DWORD with a fixed size
	''' of 4 bytes.
	''' </summary>
	Public Function TORTERIO_REG_SetDWord(ByRef hKey As Integer, ByRef sPath As String, ByRef sValue As String, ByRef iData As Integer) As Boolean
		Dim l_Reg_Result As Integer
		Dim h_New_Key As Object = Nothing
		On Error GoTo L0
		
		If Left(sPath, 1) = "\" Then sPath = Mid(sPath, 2)
		
		l_Reg_Result = RegCreateKey(hKey, sPath, h_New_Key)
		If l_Reg_Result = 0 Then l_Reg_Result = RegSetValueEx(h_New_Key, sValue, 0, REG_DWORD, iData, 4)
		
		RegCloseKey(h_New_Key)
L0: 
		TORTERIO_REG_SetDWord = True
		If Err.Number Or l_Reg_Result Then TORTERIO_REG_SetDWord = False
		On Error GoTo 0
	End Function
	
	Public Function TORTERIO_REG_GetDWord(ByRef hKey As Integer, ByRef strPath As String, ByRef strValue As String) As Integer
		Dim lResult As Integer
		Dim hNewHkey As Integer
		On Error GoTo L0
		
		If Left(strPath, 1) = "\" Then strPath = Mid(strPath, 2)
		
		lResult = RegOpenKey(hKey, strPath, hNewHkey)
		If lResult = 0 Then TORTERIO_REG_GetDWord = RegQueryDWordValue(hNewHkey, strValue)
		
		RegCloseKey(hNewHkey)
L0: 
		' Any failure yields 0, the same value RegQueryDWordValue gives for a missing value.
		If Err.Number Or lResult Then TORTERIO_REG_GetDWord = 0
		On Error GoTo 0
	End Function
	
End Module
