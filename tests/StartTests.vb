''' <summary>
''' Checks that a first start without the database leaves one owner row with a serial and today's
''' date, that pressing the toolbar shows the loan parameters frame on top, and that starting again
''' adds no owner row.
''' </summary>
Public Class StartTests
    Private Shared Function OwnerRows() As List(Of String())
        Dim rows As New List(Of String())
        Dim cn As New SqlCeConnection("data source =\my documents\EasyLoan.sdf")
        cn.Open()
        Dim reader As SqlCeDataReader = New SqlCeCommand("SELECT * FROM owner", cn).ExecuteReader()
        While reader.Read()
            ' Each row holds the serial number at index 0 and the install date at index 1.
            rows.Add(New String() {reader("SerialNo"), reader("DateInstalled")})
        End While
        reader.Close()
        cn.Close()
        Return rows
    End Function

    <Fact>
    Public Sub FirstStartCreatesTheDatabaseAndTheToolbarShowsTheParameters()
        IO.File.Delete(Documents & "/EasyLoan.sdf")
        Dim form As Form1 = Started()
        Dim rows As List(Of String()) = OwnerRows()
        Assert.Equal(1, rows.Count)
        Assert.NotEqual("", rows(0)(0))
        Assert.Equal(Today, CDate(rows(0)(1)))

        Assert.False(form.fraLoanParameters.Visible)
        Press(form.picToolbar, 20, 18)
        Assert.True(form.fraLoanParameters.Visible)
        ' Child index 0 is the front of the z-order, so no sibling control covers the frame.
        Assert.Equal(0, form.Controls.GetChildIndex(form.fraLoanParameters))
        form.Close()

        Started().Close()
        Assert.Equal(1, OwnerRows().Count)
    End Sub
End Class
