' Builds System.Drawing fonts from a family name and a size, falling back to the generic
' sans-serif family when the name cannot be found. Both SetupFontClass overloads resolve the
' family through CheckFontFamily and return Nothing instead of throwing if the font cannot be
' built.
Option Strict On
Option Explicit On 

Imports System.Drawing

Public Class FontUtilityClass

	Public Shared Function CheckFontFamily(ByVal strFontFamily As String) As Drawing.FontFamily

		Try
			Return (New Drawing.FontFamily(strFontFamily))
		Catch FontNotFound As ArgumentException
			Return (New Drawing.FontFamily(Drawing.Text.GenericFontFamilies.SansSerif))
		End Try
	End Function

	Public Shared Function SetupFontClass(ByVal strFont As String, ByVal intFontSize As Integer) As Drawing.Font

		Dim cFont As Drawing.Font = Nothing

		Try

			cFont = New Drawing.Font(CheckFontFamily(strFont), intFontSize)

		Catch ex As Exception

		End Try

		' Callers must check for Nothing, because any failure, such as a size of zero or less, is
		' swallowed and leaves cFont unset.
		Return cFont

	End Function

	Public Shared Function SetupFontClass(ByVal strFont As String, ByVal intFontSize As Integer, ByVal FontStyle As Drawing.FontStyle) As Drawing.Font

		Dim cFont As Drawing.Font = Nothing

		Try

			cFont = New Drawing.Font(CheckFontFamily(strFont), intFontSize, FontStyle)

		Catch ex As Exception

		End Try

		Return cFont

	End Function

End Class
