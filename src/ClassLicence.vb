''' <summary>
''' Checks a licence key against a customer number and returns True only when every check passes.
''' The key is read as three-digit groups, each turned into a character by adding 10 to its value.
''' Odd-numbered groups build a temporary key that must occur inside strKundenKey, and even-numbered
''' groups build a public key that must end with the customer number. The leading rest of the public
''' key must convert to a number from 1 to 998. Failed checks show a German message, and any
''' conversion error is caught and yields False.
''' </summary>
Public Class ClassLicence
	Public Shared Function Check_Licence(ByVal sLicenseKey As String, ByVal sKundenNr As String) As Boolean
		Dim retval As Boolean = False
		Dim i As Integer = 0
		Dim y As Integer = 1
		Dim x As Integer = 0
		Dim lenKey As Integer = 0
		Dim lenKundenNr As Integer = 0
		Dim lenKundenKey As Integer = 0
		Dim strBuffer As String = ""
		Dim strBuffer2 As String = ""
		Dim strTempKey As String = ""
		Dim strPasswort As String = ""
		Dim strPublicKey As String = ""
		Dim strKundenKey As String = "31415926535897932384626433832795"

		' Auf folgende Eingaben testen
		' - falsche Kunden-Nummer
		' - Lizenzschlüssel fehlt
		' - falscher Lizenzschlüssel
		' - ungültiger Lizenzschlüssel
		If sLicenseKey <> "" And sKundenNr <> "555" Then
			Try
				' Länge der Parameter zur Validierung ermitteln
				lenKey = Len(sLicenseKey)
				lenKundenNr = Len(sKundenNr)
				' alle Schlüssel, welche durch 2 teilbar sind, werden in den Public-Key konvertiert
				For i = 1 To lenKey Step 3
					If (y Mod 2 <> 0) Then
						strBuffer = Mid(sLicenseKey, i, 3)
						strBuffer2 = Chr(CInt(strBuffer) + 10)
						strTempKey = strTempKey & strBuffer2
					ElseIf (y Mod 2 = 0) Then
						strBuffer2 = Chr(CDbl(Mid(sLicenseKey, i, 3)) + 10)
						strPublicKey = strPublicKey & strBuffer2
					End If
					y = y + 1
				Next i
				lenKundenKey = Len(strPublicKey)
				' The public key must be longer than the customer number so a password part
				' remains in front of it.
				If lenKundenKey = 0 Or lenKundenKey <= lenKundenNr Then
					MsgBox("Sie haben einen falschen Lizenzschlüssel eingegeben!")
					Exit Function
				End If
				If InStr(1, strKundenKey, strTempKey) = 0 Or InStr(1, strKundenKey, strTempKey).ToString = "" Then
					MsgBox("Sie haben einen falschen Lizenzschlüssel eingegeben!")
					Exit Function
				End If
				If Mid(strPublicKey, lenKundenKey - lenKundenNr + 1, lenKundenNr) <> sKundenNr Then
					MsgBox("Sie haben einen falschen Lizenzschlüssel eingegeben!")
					Exit Function
				End If

				' den richtigen Lizenzschlüssel auf CInt(...)=x testen
				strPasswort = Mid(strPublicKey, 1, lenKundenKey - lenKundenNr)
				If IsNumeric(CInt(strPasswort)) Then
					If CInt(strPasswort) > 0 And CInt(strPasswort) < 999 Then
						x = CInt(strPasswort)
						retval = True
					End If
				End If
			Catch
			End Try
		End If
		Return retval
	End Function
End Class
