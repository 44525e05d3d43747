' The debug button widens the form to 520 pixels, and every fifth click on the debug label widens
' it to 950, counting clicks in strDebug.
Imports System
Imports System.Windows.Forms
Imports TaskbarLib

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

	Sub CmdDebugClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDebug.Click
		
		Me.Width = 520
		
	End Sub
	
	Sub LblDebugClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDebug.Click
		
		' Each click appends one "A"; once strDebug holds five, the next click restarts it at "A".
		If Len(strDebug) < 5 Then
			strDebug = strDebug & "A"
		Else
			strDebug = "A"
		End If
		
		If strDebug = "AAAAA" Then
			
			Me.Width = 950
			
		End If
		
	End Sub
	
End Class
