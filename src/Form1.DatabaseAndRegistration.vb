' Sets up a SQL Server Compact database on first run and uses it to decide at startup whether
' EasyLoan runs registered or as a seven-day trial. Initialise_Database creates the file, two
' tables and a single owner row that holds a generated serial number and the install date.
' Is_Registered reads that row and treats the copy as unregistered unless both marker files under
' \Windows are present. It then either sets the registered flag or draws a trial progress bar and
' a REGISTER button on the main display bitmap. btnRegister_Click checks the entered code, writes
' both marker files and marks the row registered. All of this shares the form-level connection,
' command, reader, sTemp and flags.
Imports System.Data.SqlServerCe
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Initialise_Database()
        Try
            ' The database file's presence is the only first-run test, so an existing file skips
            ' all creation and seeding.
            If System.IO.File.Exists("\my documents\EasyLoan.sdf") = False Then 'create database file if it doesnt exist
                flgDatabaseDidntExist = True

                Dim strSourceConnectionString As String
                strSourceConnectionString = "data source =\my documents\EasyLoan.sdf ;SSCE:Database Password=EF"
                Dim SQLDB As SqlCeEngine = New SqlCeEngine

                SQLDB.LocalConnectionString = strSourceConnectionString
                SQLDB.CreateDatabase()

                ' The shared connection is opened here because ExecuteSQLCommand runs the table
                ' creation and insert through it.
                cn.Open()

                ' Both identity columns start at 100 and step by 1.
                ExecuteSQLCommand("CREATE TABLE currentid ( C_ID int IDENTITY (100,1) Primary Key, ThisID int)")
                ExecuteSQLCommand("CREATE TABLE owner ( O_ID int IDENTITY (100,1) Primary Key, SerialNo nvarchar(30), DateInstalled nvarchar(30), IsRegistered1 nvarchar(30), IsRegistered2 nvarchar(30), F4 nvarchar(30), F5 nvarchar(30), F6 nvarchar(30), F7 nvarchar(30), F8 nvarchar(30), F9 nvarchar(30), flgDisableEasyLoanAsTrialExpired nvarchar(30))")

                SQLDB.Dispose()
                SQLDB = Nothing

                ' Concatenates unpadded numbers, so the length varies. For example, second 7 gives
                ' "7", and month 3 gives 3*37=111, which mod 15 is "6". Day 15 gives
                ' 15*3827=57405, and Mid from position 2 for 3 characters gives "740", followed by
                ' "15". Day*3827 always has at least four digits, so Mid always yields three
                ' characters.
                Dim sSerialNumber As String = Year(Now) Mod 30 & _
                Second(Now) & _
                (Month(Now) * 37) Mod 15 & _
                Mid(CStr(Day(Now) * 3827), 2, 3) & _
                Day(Now)

                sTemp = CStr(ConvertDateToDBFormat(DateValue(CStr(Now))))
                ' Drops the last nine characters of the formatted date, the same trim
                ' Is_Registered applies, so both dates compare in the same form.
                sTemp = Mid(sTemp, 1, Len(sTemp) - 9)

                ' Seeds the single owner row with unregistered flags. F4 to F9 and the last column
                ' hold the digit strings 4 to 10.
                ExecuteSQLCommand("INSERT INTO owner(SerialNo,DateInstalled,IsRegistered1,IsRegistered2,F4,F5,F6,F7,F8,F9,flgDisableEasyLoanAsTrialExpired) VALUES ('" & sSerialNumber & "','" & sTemp & "','False','False','4','5','6','7','8','9','10')")

                cn.Close()
            End If
        Catch ex As System.Data.SqlServerCe.SqlCeException
            ' Errors are only shown and not rethrown, so startup continues after a failed
            ' creation.
            MsgBox("Database failure occured: " & ex.Message & " is invalid")
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Expects cn to be open already, since ExecuteReader needs an open connection and this method
    ''' never opens one.
    ''' </summary>
    Private Sub Is_Registered()
        cmd = New SqlCeCommand("SELECT * FROM owner", cn)
        dtr = cmd.ExecuteReader

        Dim sDateDB As String
        Dim sRegistered As String
        Dim sSerialNumber As String

        ' Keeps the values of the last row read. If no row exists, the three strings stay Nothing.
        While dtr.Read
            sDateDB = dtr.Item("DateInstalled")
            sRegistered = dtr.Item("IsRegistered1")
            sSerialNumber = dtr.Item("SerialNo")

        End While
        dtr.Close()
        cmd.Dispose()

        'Check if the registry file is present for EasyLoan on PDA (is required to block people from cutting and pasting installaton over a trial period)
        If System.IO.File.Exists("\Windows\ysdlz.nkp") = False Then
            If sRegistered = "true" Then
                Call Reset_Serial()
            End If
            ' A missing marker file forces the unregistered path, even when the database says
            ' registered.
            sRegistered = "False"
        End If
        If File.Exists("\Windows\psllz.nkp") = False Then
            If sRegistered = "true" Then
                Call Reset_Serial()
            End If
            sRegistered = "False"
        End If


        ' The full-version flag bypasses both the database value and the marker files.
        If sRegistered = "True" Or flgFULL_VERSION_NO_REG_REQUIRED Then
            flgEasyLoanIsRegistered = True
        Else
            'Find out how long it is since EasyLoan was installed

            sTemp = CStr(ConvertDateToDBFormat(DateValue(CStr(Now))))
            sTemp = Mid(sTemp, 1, Len(sTemp) - 9)
            Dim iDaysRemaining As Integer = DateDiff(DateInterval.Day, CDate(sDateDB), CDate(sTemp))
            ' More than 7 days, or a negative count from a clock set back, is clamped to 7, which
            ' ends the trial.
            If iDaysRemaining > 7 Then
                iDaysRemaining = 7
            End If
            If iDaysRemaining < 0 Then
                iDaysRemaining = 7
            End If
            If iDaysRemaining = 7 Then
                flgDisableEasyLoanAsTrialExpired = True
            End If
            ' The bar fills in proportion to the days used. For example, 3 days gives
            ' CInt(130*3/7) = CInt(55.71) = 56 pixels of a 130-pixel track.
            Dim iGraphWidth As Integer = CInt(130 * (iDaysRemaining / 7))
            Dim iShift As Integer = -50
            ' With iShift at -50, the bar sits between y 105 and 112, inside the outline drawn
            ' below.
            objDisplay_MainObject.FillRectangle(BrownBrush, 51, 155 + iShift, iGraphWidth, 7)

            objDisplay_MainObject.DrawLine(BlackPen, 52, 155 + iShift, 180, 155 + iShift)
            objDisplay_MainObject.DrawLine(BlackPen, 181, 156 + iShift, 181, 161 + iShift)
            objDisplay_MainObject.DrawLine(BlackPen, 180, 162 + iShift, 52, 162 + iShift)
            objDisplay_MainObject.DrawLine(BlackPen, 51, 161 + iShift, 51, 156 + iShift)

            objDisplay_MainObject.DrawString("0", GeneralFont7, BlackBrush, 43, 154 + iShift)
            objDisplay_MainObject.DrawString("7", GeneralFont7, BlackBrush, 186, 154 + iShift)

            'Draw Register button
            iShift = -62
            ' With iShift at -62, the button outline spans y 122 to 137.
            objDisplay_MainObject.DrawLine(BlackPen, 88, 184 + iShift, 146, 184 + iShift)
            objDisplay_MainObject.DrawLine(BlackPen, 147, 185 + iShift, 147, 198 + iShift)
            objDisplay_MainObject.DrawLine(BlackPen, 146, 199 + iShift, 88, 199 + iShift)
            objDisplay_MainObject.DrawLine(BlackPen, 87, 198 + iShift, 87, 185 + iShift)
            objDisplay_MainObject.FillRectangle(StatementGreenBrush, 89, 186 + iShift, 57, 12)
            objDisplay_MainObject.DrawString("REGISTER", GeneralFont7, BlackBrush, 93, 187 + iShift)
        End If
    End Sub
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim sRegistrationCode As String = "EFJN6Y"
        ' Lower-casing makes the match case-insensitive. RTrim ignores trailing spaces only, so
        ' leading spaces cause a mismatch.
        If RTrim(LCase(txtRegistrationCode.Text)) = RTrim(LCase(sRegistrationCode)) Then
            'Valid registration code entered

            'Set registry value
            Try
                ' These files are the markers Is_Registered requires. A failure to write them is
                ' swallowed, so registration still completes in this session.
                Dim sw As StreamWriter = File.CreateText("/Windows/ysdlz.nkp")
                sw.WriteLine("z..x..ee..d")
                sw.Close()
                Dim sw1 As StreamWriter = File.CreateText("/Windows/psllz.nkp")
                sw1.WriteLine("s...>")
                sw1.Close()
            Catch ex As Exception
                'For now don;t display error if program that detects changed file 
                '(whilst the application is running) and warns user checks file
            End Try


            ' Redraws the welcome image over the trial bar and button, then pushes the bitmap to
            ' the picture box.
            objDisplay_MainObject.DrawImage(WELCOME_BITMAP, 4, 11)
            picMain.Image = objDisplayBitmap_MainObject
            flgEasyLoanIsRegistered = True
            flgDisableEasyLoanAsTrialExpired = False

            cn.Open()
            ' The statement has no WHERE clause, so it updates every owner row.
            SQL1 = "UPDATE owner SET IsRegistered1 = 'True'"
            ExecuteSQLCommand(SQL1)
            cn.Close()
            MsgBox("Thank you for registering EasyLoan.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, "Registration")
        Else
            'Invalid registration code entered
            MsgBox("This is not a valid registration code. Registration of EasyLoan failed.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, "Registration.")
        End If
        ' The registration frame is hidden whether or not the code matched.
        fraRegister.Visible = False
    End Sub
    Private Sub txtRegistrationCode_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRegistrationCode.GotFocus
        'Clear out registration text is user has not made any changes
        If RTrim(txtRegistrationCode.Text) = "< Please enter Registration code here >" Then
            txtRegistrationCode.Text = ""
        End If

    End Sub
End Class
