' Reads and writes named integer, boolean and string settings from one of two stores: an open
' registry key, or a section of an INI file accessed through the kernel32 profile functions. Every
' getter and setter checks the registry key first and falls back to the INI file and section only
' when no key is held. When neither store is set, getters return the caller's default and setters
' return 0. Booleans are stored as 1 or 0 and read back as True for any nonzero value. Select a
' store with UseRegistryKey or UseIniFile before reading or writing, and call Close to release the
' key.
Imports System
Imports System.Text
Imports System.Runtime.InteropServices

Public Class HybridConfig
	''' <summary>
	''' Close and UseIniFile close this key before dropping it, while ClearAll and UseRegistryKey
	''' only replace the reference.
	''' </summary>
	Private m_rKey As Microsoft.Win32.RegistryKey
	Private m_strIniFile As String
	Private m_strSection As String

	Public Sub New()
	End Sub

	Public Sub ClearAll()
		m_rKey = Nothing
		m_strIniFile = Nothing
		m_strSection = Nothing
	End Sub

	''' <summary>
	''' The INI fields are cleared so that only the key selects the store; if rKey is Nothing,
	''' OpenRegKey leaves any earlier key in place.
	''' </summary>
	Public Sub UseRegistryKey(ByVal rKey As Microsoft.Win32.RegistryKey)
		m_strIniFile = Nothing
		m_strSection = Nothing
		OpenRegKey(rKey)
	End Sub

	''' <summary>
	''' Any held key must be closed and cleared here, since a non-null m_rKey would otherwise take
	''' priority over the INI file in every call; if either argument is Nothing, no store remains
	''' set.
	''' </summary>
	Public Sub UseIniFile(ByVal strIniFile As String, ByVal strSection As String)
		If Not m_rKey Is Nothing Then m_rKey.Close()
		m_rKey = Nothing
		OpenIniFile(strIniFile, strSection)
	End Sub

	Public Function OpenRegKey(ByVal rKey As Microsoft.Win32.RegistryKey) As Boolean
		If rKey Is Nothing Then
			OpenRegKey = False
		Else
			m_rKey = rKey
			OpenRegKey = True
		End If
	End Function

	Public Function OpenIniFile(ByVal strIniFile As String, ByVal strSection As String) As Boolean
		If strIniFile Is Nothing OrElse strSection Is Nothing Then
			OpenIniFile = False
		Else
			m_strIniFile = strIniFile
			m_strSection = strSection
			OpenIniFile = True
		End If
	End Function

	Public Sub Close()
		If Not m_rKey Is Nothing Then
			m_rKey.Close()
			m_rKey = Nothing
		End If
		m_strIniFile = Nothing
		m_strSection = Nothing
	End Sub

	Public Function GetIntValue(ByVal strValueName As String, ByVal intDefValue As Integer) As Integer
		If Not m_rKey Is Nothing Then
			' GetValue returns an Object that is converted to Integer here, and intDefValue is
			' returned when the value name is absent.
			GetIntValue = m_rKey.GetValue(strValueName, intDefValue)
		ElseIf Not m_strIniFile Is Nothing AndAlso Not m_strSection Is Nothing Then
			' GetPrivateProfileInt returns intDefValue when the key is missing from the section.
			GetIntValue = win32api.GetPrivateProfileInt(m_strSection, strValueName, intDefValue, m_strIniFile)
		Else
			GetIntValue = intDefValue
		End If
	End Function

	''' <summary>
	''' For example, a stored 5 reads as True, and a missing key with bolDefValue True yields the
	''' default 1, which also reads as True.
	''' </summary>
	Public Function GetBolValue(ByVal strValueName As String, ByVal bolDefValue As Boolean) As Boolean
		Dim intDefValue As Integer
		If bolDefValue = True Then
			intDefValue = 1
		Else
			intDefValue = 0
		End If
		Dim intValue As Integer = GetIntValue(strValueName, intDefValue)
		If intValue = 0 Then
			GetBolValue = False
		Else
			GetBolValue = True
		End If
	End Function

	Public Function GetStrValue(ByVal strValueName As String, ByVal strDefValue As String) As String
		If Not m_rKey Is Nothing Then
			GetStrValue = m_rKey.GetValue(strValueName, strDefValue)
		ElseIf Not m_strIniFile Is Nothing AndAlso Not m_strSection Is Nothing Then
			' The buffer holds 1024 characters, and GetPrivateProfileString truncates longer
			' values to fit nSize, including the terminator.
			Dim sb As New System.Text.StringBuilder(1024)
			win32api.GetPrivateProfileString(m_strSection, strValueName, strDefValue, sb, CType(sb.Capacity, UInt32), m_strIniFile)
			GetStrValue = sb.ToString()
		Else
			GetStrValue = strDefValue
		End If
	End Function

	Public Function SetIntValue(ByVal strValueName As String, ByVal intValue As Integer) As Integer
		If Not m_rKey Is Nothing Then
			m_rKey.SetValue(strValueName, intValue)
			SetIntValue = 1
		ElseIf Not m_strIniFile Is Nothing AndAlso Not m_strSection Is Nothing Then
			' WritePrivateProfileString returns zero on failure, which is raised as an exception;
			' the registry branch returns 1 right after SetValue.
			If win32api.WritePrivateProfileString(m_strSection, strValueName, intValue.ToString(), m_strIniFile) = 0 Then
				Throw New Exception("Cannot write to " & m_strIniFile & ".")
			Else
				SetIntValue = 1
			End If
		Else
			SetIntValue = 0
		End If
	End Function

	''' <summary>
	''' True is written as 1 and False as 0, matching the nonzero test in GetBolValue.
	''' </summary>
	Public Function SetBolValue(ByVal strValueName As String, ByVal bolValue As Boolean) As Integer
		Dim intValue As Integer
		If bolValue Then
			intValue = 1
		Else
			intValue = 0
		End If
		SetBolValue = SetIntValue(strValueName, intValue)
	End Function

	Public Function SetStrValue(ByVal strValueName As String, ByVal strValue As String) As Integer
		If Not m_rKey Is Nothing Then
			m_rKey.SetValue(strValueName, strValue)
			SetStrValue = 1
		ElseIf Not m_strIniFile Is Nothing AndAlso Not m_strSection Is Nothing Then
			If win32api.WritePrivateProfileString(m_strSection, strValueName, strValue, m_strIniFile) = 0 Then
				Throw New Exception("Cannot write to " & m_strIniFile & ".")
			Else
				SetStrValue = 1
			End If
		Else
			SetStrValue = 0
		End If
	End Function
End Class

Public Class win32api
	''' <summary>
	''' The writer is declared ANSI with LPStr strings, while both readers use Auto with LPTStr.
	''' </summary>
	Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileString" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpAppName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
	Declare Auto Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileString" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpAppName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As UInt32, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer
	Declare Auto Function GetPrivateProfileInt Lib "KERNEL32.DLL" Alias "GetPrivateProfileInt" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpAppName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, ByVal nDefault As Integer, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer
End Class
