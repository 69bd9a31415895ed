Imports System.Text
''' <summary>
''' SystemUtil class
''' This class contains the following methods:
''' Public Function GetEnvVariable(ByVal strEnv As String) as String
''' Public Function GetWinUserLoginName() as String
''' </summary>
<Serializable()>Public Class SystemUtil

	''' <summary>
	''' get environment variable value by key
	''' </summary>
	''' <param name="strEnv">key of env variable</param>
	''' <returns>value of env variable</returns>
	''' <remarks>if not found, return ""</remarks>
	Public Shared Function GetEnvVariable(ByVal strEnv As String) As String

		Dim strResult As String = ""

		Try

			' An unset variable yields Nothing here. The "" default applies only when the call
			' throws.
			strResult = System.Environment.GetEnvironmentVariable(strEnv)

		Catch ex As Exception

			strResult = ""

		End Try

		Return strResult

	End Function


	''' <summary>
	''' Get login user name of the current thread
	''' </summary>
	''' <returns>login user name, if error return ""</returns>
	Public Shared Function GetWinUserLoginName() As String
		Dim strResult As String = ""

		Try

			Using objIdentity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent
				strResult = objIdentity.Name.Substring(objIdentity.Name.LastIndexOf("\") + 1)
			End Using

		Catch ex As Exception
			strResult = ""
		End Try

		Return strResult
	End Function


End Class

''' <summary>
''' RegistryUtil class for regedit
''' </summary>
<Serializable()>Public Class RegistryUtil
	''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''' Purpose      : Write the registry key value into register
	''' Created On   : 12/20/2002 8:59:30 AM
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''' </summary>
	Shared Sub WriteRegistry(ByVal ParentKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByVal Value As Object, ByRef intRtn As Integer)
		Try
			' 0 means success and -1 means any failure. The caller must check this code
			' because no exception escapes.
			intRtn = 0
			Dim key As Microsoft.Win32.RegistryKey = ParentKey.OpenSubKey(SubKey, True)
			If key Is Nothing Then
				' A missing subkey is created, so the write succeeds on first use.
				key = ParentKey.CreateSubKey(SubKey)
			End If

			key.SetValue(ValueName, Value)
			key.Close()
		Catch ex As Exception
			intRtn = -1
		End Try

	End Sub
	''' <summary>
	''' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''' Purpose      : read the data from registty
	''' Created On   : 12/20/2002 9:02:38 AM
	''' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''' </summary>
	Shared Sub ReadRegistry(ByVal ParentKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByRef Value As Object, ByRef intRtn As Integer)
		Try
			intRtn = 0
			Dim Data As Object

			Dim key As Microsoft.Win32.RegistryKey = ParentKey.OpenSubKey(SubKey, False)
			If key Is Nothing Then
				' A missing key leaves Value unchanged and reports -1.
				Throw New Exception("The registry key doesn't exist")
			End If
			' A missing value name still reports 0 and sets Value to Nothing.
			Data = key.GetValue(ValueName)
			key.Close()

			Value = Data
		Catch ex As Exception
			intRtn = -1
		End Try
	End Sub

End Class

''' <summary>
''' FileUtil class
''' </summary>
''' <remarks>This class include the following methods:
''' Public Function FilePath(ByVal strPath As String, ByVal strFile As String) As String
''' </remarks>
<Serializable()>Public Class FileUtil

	'path sign
	Private Const m_cstrPCPathSign As String = "\"

	''' <summary>
	''' Get file path
	''' </summary>
	Public Shared Function FilePath(ByVal strPath As String, ByVal strFile As String) As String

		Dim strResult As String = ""
		Dim sbResult As New StringBuilder

		Try

			strPath = strPath.Trim
			strFile = strFile.Trim

			' An empty path makes Substring(-1, 1) throw, and a Nothing argument fails at
			' Trim, so both return "". "C:\data" with "a.txt" gives "C:\data\a.txt", while
			' "C:\data\" gives the same without doubling the separator.
			If String.Compare(strPath.Substring(strPath.Length - 1, 1), m_cstrPCPathSign) <> 0 Then

				sbResult.Append(strPath)
				sbResult.Append(m_cstrPCPathSign)
				sbResult.Append(strFile)

			Else

				sbResult.Append(strPath)
				sbResult.Append(strFile)

			End If

			strResult = sbResult.ToString.Trim

		Catch ex As Exception

			strResult = ""

		Finally

			Try

				sbResult = Nothing

			Catch ex As Exception

			End Try

		End Try

		Return strResult

	End Function

End Class
