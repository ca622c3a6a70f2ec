' Handles the form's toolbar clicks, two blinking button timers, graph colour presets, date-string
' conversion for the database, and plain SQL command execution. A click on the toolbar picture is
' routed by its X coordinate to one of six button strips. When fraMemory is visible, the first
' four strips switch which stored view of the selected memory slot (1 to 7) is shown, instead of
' opening a frame. Memorised params, chart and graph views are drawn from per-slot bitmap arrays
' onto one shared MEMORY bitmap that backs picMemory, while the amortisation view shows one of
' seven list boxes. Dates pass through ReFormatDateCharacters and Get4DigitDate and are then
' assembled year-first by ConvertDateToDBFormat, and Reset_Serial sends its UPDATE through
' ExecuteSQLCommand on the shared connection cn.
Partial Public Class Form1
	Inherits System.Windows.Forms.Form

#Region "MEMORY"

	Private Sub picToolbar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picToolbar.MouseDown
		' TOOLBAR ****************************************************
		If flgDisableEasyLoanAsTrialExpired = True Then ' DEMO STOPS
			MsgBox("Trial has now expired. Please purchase.", MsgBoxStyle.Information, "Trial.")
			Exit Sub
		End If

		intType = 1
		' The first toolbar click that gets past the trial check positions and fills the
		' parameters frame through Display_Loan_Frames; clearing the flag keeps later clicks from
		' doing it again.
		If flgNeverShownBefore = True Then
			Display_Loan_Frames()
			flgNeverShownBefore = False
		End If

		' Strips are about 37 pixels wide with 3-pixel gaps (1-37, 41-77, 81-117, 121-158,
		' 162-198, 202-238). An X inside a gap, e.g. 39, matches no branch, so the click does
		' nothing beyond the setup above. In each strip, memory mode decides between opening a
		' frame after Hide_All_Frames and switching the memorised view.
		If e.X >= 1 And e.X <= 37 Then ' PARAMS
			If fraMemory.Visible = False Then
				PlaySound.MenuPop()
				Hide_All_Frames()
				fraLoanParameters.Visible = True : fraLoanParameters.BringToFront()
			Else
				' intMemorisedDisplayType records the memorised view being shown: 0 params, 1
				' amortisation, 2 chart, 3 graph. The list boxes are hidden because this view is a
				' bitmap in picMemory.
				intMemorisedDisplayType = 0
				picMemory.Left = 0 : picMemory.Top = 0
				lstMemory1.Visible = False : lstMemory2.Visible = False : lstMemory3.Visible = False
				lstMemory4.Visible = False : lstMemory5.Visible = False : lstMemory6.Visible = False
				lstMemory7.Visible = False

				' Slot numbers 1 to 7 map to array index slot minus 1, e.g. slot 3 draws
				' objDisplayBitmap_ParamsMemoryObject(2). Any other value leaves picMemory's image
				' unchanged. The drawing goes onto the shared MEMORY bitmap, which is then
				' assigned again to picMemory.Image.
				Select Case intMemorySelected
					Case 1 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(0), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 2 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(1), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 3 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(2), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 4 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(3), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 5 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(4), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 6 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(5), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 7 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(6), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
				End Select
			End If
		End If

		If e.X >= 41 And e.X <= 77 Then ' AMORT
			If fraMemory.Visible = False Then
				PlaySound.MenuPop()
				Hide_All_Frames()
				fraLoanAmort.Visible = True : fraLoanAmort.BringToFront()
			Else
				intMemorisedDisplayType = 1
				' The amortisation view is a list box rather than a bitmap, so only the selected
				' slot's list is shown and brought to front. picMemory is not touched here, so its
				' previous image stays underneath.
				Select Case intMemorySelected
					Case 1 : lstMemory1.Visible = True : lstMemory2.Visible = False : lstMemory3.Visible = False
						lstMemory4.Visible = False : lstMemory5.Visible = False : lstMemory6.Visible = False
						lstMemory7.Visible = False : lstMemory1.BringToFront()
					Case 2 : lstMemory1.Visible = False : lstMemory2.Visible = True : lstMemory3.Visible = False
						lstMemory4.Visible = False : lstMemory5.Visible = False : lstMemory6.Visible = False
						lstMemory7.Visible = False : lstMemory2.BringToFront()
					Case 3 : lstMemory1.Visible = False : lstMemory2.Visible = False : lstMemory3.Visible = True
						lstMemory4.Visible = False : lstMemory5.Visible = False : lstMemory6.Visible = False
						lstMemory7.Visible = False : lstMemory3.BringToFront()
					Case 4 : lstMemory1.Visible = False : lstMemory2.Visible = False : lstMemory3.Visible = False
						lstMemory4.Visible = True : lstMemory5.Visible = False : lstMemory6.Visible = False
						lstMemory7.Visible = False : lstMemory4.BringToFront()
					Case 5 : lstMemory1.Visible = False : lstMemory2.Visible = False : lstMemory3.Visible = False
						lstMemory4.Visible = False : lstMemory5.Visible = True : lstMemory6.Visible = False
						lstMemory7.Visible = False : lstMemory5.BringToFront()
					Case 6 : lstMemory1.Visible = False : lstMemory2.Visible = False : lstMemory3.Visible = False
						lstMemory4.Visible = False : lstMemory5.Visible = False : lstMemory6.Visible = True
						lstMemory7.Visible = False : lstMemory6.BringToFront()
					Case 7 : lstMemory1.Visible = False : lstMemory2.Visible = False : lstMemory3.Visible = False
						lstMemory4.Visible = False : lstMemory5.Visible = False : lstMemory6.Visible = False
						lstMemory7.Visible = True : lstMemory7.BringToFront()
				End Select
			End If
		End If

		If e.X >= 81 And e.X <= 117 Then ' CHART
			If fraMemory.Visible = False Then
				PlaySound.MenuPop()
				Hide_All_Frames()
				fraChart.Visible = True : fraChart.BringToFront()
			Else
				picMemory.Left = 0 : picMemory.Top = 0
				intMemorisedDisplayType = 2
				lstMemory1.Visible = False : lstMemory2.Visible = False : lstMemory3.Visible = False
				lstMemory4.Visible = False : lstMemory5.Visible = False : lstMemory6.Visible = False
				lstMemory7.Visible = False
				Select Case intMemorySelected
					Case 1 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(0), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 2 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(1), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 3 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(2), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 4 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(3), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 5 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(4), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 6 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(5), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 7 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(6), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
				End Select
			End If
		End If

		If e.X >= 121 And e.X <= 158 Then ' GRAPH
			If fraMemory.Visible = False Then
				PlaySound.MenuPop()
				Hide_All_Frames()
				fraGraph.Visible = True : fraGraph.BringToFront()
			Else
				' The graph bitmap is placed at offset (-1, -13), unlike params and chart, which
				' reset picMemory to (0, 0) when they are chosen.
				picMemory.Left = -1 : picMemory.Top = -13
				intMemorisedDisplayType = 3
				lstMemory1.Visible = False : lstMemory2.Visible = False : lstMemory3.Visible = False
				lstMemory4.Visible = False : lstMemory5.Visible = False : lstMemory6.Visible = False
				lstMemory7.Visible = False

				Select Case intMemorySelected
					Case 1 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(0), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 2 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(1), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 3 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(2), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 4 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(3), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 5 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(4), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 6 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(5), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
					Case 7 : objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(6), 0, 0) : picMemory.Image = (objDisplayBitmap_MEMORYObject)
				End Select
			End If
		End If

		If e.X >= 162 And e.X <= 198 Then ' HELP
			If fraMemory.Visible = False Then
				PlaySound.MenuPop()
				Hide_All_Frames()
				fraHelp.Visible = True : fraHelp.BringToFront()
			Else
				' Help has no memorised view, so in memory mode it only tells the user how to
				' leave.
				MsgBox("You are in memorized calulations. Click the * button to get back to the current calculation.", MsgBoxStyle.Information, "Memorized.")
			End If

		End If

		' Exit is not gated by memory mode and runs whenever this strip is clicked.
		If e.X >= 202 And e.X <= 238 Then ' EXIT
			PlaySound.MenuPop()
			Close_EasyLoan()
		End If

	End Sub
	''' <summary>
	''' Called from the first toolbar click; it sets the frame's fixed position and refreshes its
	''' values through UpdateLoanParams before showing it.
	''' </summary>
	Private Sub Display_Loan_Frames()

		fraLoanParameters.Left = 4 : fraLoanParameters.Top = 68
		UpdateLoanParams()
		fraLoanParameters.Visible = True : fraLoanParameters.BringToFront()

	End Sub
#End Region

#Region "BUTTONS"

	''' <summary>
	''' Each tick flips flgGreen and redraws the Go image at (173, 187) in the other colour, which
	''' makes it blink. Main_CLS runs first so the previous image is cleared before drawing, and
	''' Display_Main runs after.
	''' </summary>
	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		' DISPLAYS THE RUN BUTTON
		If flgGreen = True Then
			Main_CLS()
			objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoRed, 173, 187)
			Display_Main()

			flgGreen = False
		Else
			Main_CLS()
			objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoGreen, 173, 187)
			Display_Main()

			flgGreen = True
		End If
	End Sub

	''' <summary>
	''' Blinks the New image at (131, 187) on alternating ticks. Go is drawn red in both phases, so
	''' while this timer drives the display only the New image changes.
	''' </summary>
	Private Sub timNewButton_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timNewButton.Tick
		' DISPLAYS THE NEW BUTTON
		If flgNewGreen = True Then
			Main_CLS()
			objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_NewRed, 131, 187)
			objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoRed, 173, 187)
			Display_Main()

			flgNewGreen = False
		Else
			Main_CLS()
			objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_NewGreen, 131, 187)
			objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GoRed, 173, 187)
			Display_Main()

			flgNewGreen = True
		End If

	End Sub

#End Region

#Region "CLOSE/***"

	''' <summary>
	''' Sets the three shades to reds 175, 215 and 255. The shared pens and brushes are changed in
	''' place, so whichever of this and Set_Invest_Pens ran last decides the colours of later graph
	''' drawing.
	''' </summary>
	Private Sub Set_Expense_Pens()
		GraphPenDark.Color = Color.FromArgb(175, 0, 0)
		GraphBrushDark.Color = Color.FromArgb(175, 0, 0)
		GraphPenMedium.Color = Color.FromArgb(215, 0, 0)
		GraphBrushMedium.Color = Color.FromArgb(215, 0, 0)
		GraphPenLight.Color = Color.FromArgb(255, 0, 0)
		GraphBrushLight.Color = Color.FromArgb(255, 0, 0)
	End Sub

	''' <summary>
	''' Same three shades as Set_Expense_Pens, in blue.
	''' </summary>
	Private Sub Set_Invest_Pens()
		GraphPenDark.Color = Color.FromArgb(0, 0, 175)
		GraphBrushDark.Color = Color.FromArgb(0, 0, 175)
		GraphPenMedium.Color = Color.FromArgb(0, 0, 215)
		GraphBrushMedium.Color = Color.FromArgb(0, 0, 215)
		GraphPenLight.Color = Color.FromArgb(0, 0, 255)
		GraphBrushLight.Color = Color.FromArgb(0, 0, 255)
	End Sub
	' ****************************************************


	Private Sub Close_EasyLoan()
		' Application.Exit ends the application's message loops and closes all its forms, not just
		' this one.
		Application.Exit()
	End Sub

	Private Sub Reset_Serial()
		' The parts are joined as text without padding, because Mod and * bind tighter than &. For
		' example, with Year mod 30 = 14, second 5, month 3 and day 14: (3*37) mod 15 = 6, and
		' 14*3827 = 53578, whose characters 2-4 are "357". The result is "14" & "5" & "6" & "357"
		' & "14" = "145635714". Its length varies with the time.
		SQL1 = "UPDATE Owner SET SerialNo = '" & Year(Now) Mod 30 & Second(Now) & (Month(Now) * 37) Mod 15 & Mid(Day(Now) * 3827, 2, 3) & Day(Now) & "'"
		ExecuteSQLCommand(SQL1)
	End Sub


	''' <summary>
	''' Returns a year-month-day string with a zero time. For example, "3.7.95" with sDS "US" gives
	''' "1995-3-7 00:00:00", and otherwise "1995-7-3 00:00:00". Parts are not zero-padded. Input
	''' with fewer than two separators fails on j(2). No return type is declared, so the result is
	''' typed Object.
	''' </summary>
	Private Function ConvertDateToDBFormat(ByVal strDate As String)
		' converts any date to a standard date
		' ie. m/d/y where month is 1-12, date 1-31 and year is 80-29

		' the day form is d.m.y or m.d.y or m'd'y or m-d-y or m/d/y
		strDate = ReFormatDateCharacters(strDate)
		' at this point there all '/' characters
		' split the date
		j = Split(strDate, "/", -1, CompareMethod.Text)
		' Only two-character years are expanded. A four-digit year passes through as typed.
		If Len(RTrim(j(2))) = 2 Then j(2) = Get4DigitDate(RTrim(j(2)))
		If sDS = "US" Then
			Return RTrim(j(2)) + "-" + RTrim(j(0)) + "-" + RTrim(j(1)) + " 00:00:00"
		Else
			Return RTrim(j(2)) + "-" + RTrim(j(1)) + "-" + RTrim(j(0)) + " 00:00:00"
		End If
	End Function
	Private Function ReFormatDateCharacters(ByVal strDate As String)
		' This runs before the split, so " 3/ 7/95 " becomes "03/07/95": trailing spaces are
		' dropped, and a space never acts as a separator.
		strDate = Replace(RTrim(strDate), " ", "0")
		' Apostrophe, dot and hyphen separators all become slashes, so the single Split on "/"
		' covers every accepted form. Mixed separators such as "3.7-95" also work.
		strDate = Replace(strDate, "'", "/")
		strDate = Replace(strDate, ".", "/")
		strDate = Replace(strDate, "-", "/")
		Return strDate
	End Function
	Private Function Get4DigitDate(ByVal strYear As String)
		' Maps 80-99 to the 1900s and 00-29 to the 2000s. Any other string, e.g. "30" or "7", is
		' returned unchanged.
		Select Case strYear
			Case "80" : strYear = "1980"
			Case "81" : strYear = "1981"
			Case "82" : strYear = "1982"
			Case "83" : strYear = "1983"
			Case "84" : strYear = "1984"
			Case "85" : strYear = "1985"
			Case "86" : strYear = "1986"
			Case "87" : strYear = "1987"
			Case "88" : strYear = "1988"
			Case "89" : strYear = "1989"
			Case "90" : strYear = "1990"
			Case "91" : strYear = "1991"
			Case "92" : strYear = "1992"
			Case "93" : strYear = "1993"
			Case "94" : strYear = "1994"
			Case "95" : strYear = "1995"
			Case "96" : strYear = "1996"
			Case "97" : strYear = "1997"
			Case "98" : strYear = "1998"
			Case "99" : strYear = "1999"
			Case "00" : strYear = "2000"
			Case "01" : strYear = "2001"
			Case "02" : strYear = "2002"
			Case "03" : strYear = "2003"
			Case "04" : strYear = "2004"
			Case "05" : strYear = "2005"
			Case "06" : strYear = "2006"
			Case "07" : strYear = "2007"
			Case "08" : strYear = "2008"
			Case "09" : strYear = "2009"
			Case "10" : strYear = "2010"
			Case "11" : strYear = "2011"
			Case "12" : strYear = "2012"
			Case "13" : strYear = "2013"
			Case "14" : strYear = "2014"
			Case "15" : strYear = "2015"
			Case "16" : strYear = "2016"
			Case "17" : strYear = "2017"
			Case "18" : strYear = "2018"
			Case "19" : strYear = "2019"
			Case "20" : strYear = "2020"
			Case "21" : strYear = "2021"
			Case "22" : strYear = "2022"
			Case "23" : strYear = "2023"
			Case "24" : strYear = "2024"
			Case "25" : strYear = "2025"
			Case "26" : strYear = "2026"
			Case "27" : strYear = "2027"
			Case "28" : strYear = "2028"
			Case "29" : strYear = "2029"
		End Select
		Return strYear
	End Function

	''' <summary>
	''' Runs a statement that returns no rows on the form's connection cn. Errors are shown in a
	''' message box with the SQL text appended and are not rethrown, so callers cannot tell whether
	''' it succeeded.
	''' </summary>
	Private Sub ExecuteSQLCommand(ByVal strSQL As String)
		Dim cmd As New System.Data.SqlServerCe.SqlCeCommand
		Try
		Catch ex As System.Data.SqlServerCe.SqlCeException
		Catch gx As Exception
		End Try

		Try
			cmd.CommandText = strSQL
			cmd.Connection = cn
			cmd.CommandType = CommandType.Text
			cmd.ExecuteNonQuery()
		Catch ex As System.Data.SqlServerCe.SqlCeException
			MsgBox(("ExecuteSQLCommand:Database failure occured: " & ex.Message) & " is invalid." & strSQL)
		Catch ex As Exception
			MsgBox("ExecuteSQLCommand:The following Error occured: " + ex.Message + "." + strSQL)
		End Try
		' Dispose is reached after success or after either catch, since both exception kinds are
		' handled inside the block.
		cmd.Dispose()
	End Sub

#End Region

End Class
