' Shows one of seven stored results in the memory frame when a memory menu item is clicked. Each
' handler stores its memory number in intMemorySelected, then reads the shared form field
' intMemorisedDisplayType to choose the view. Type 0 draws the stored parameters snapshot, 1
' reveals that memory's own amortization list, 2 draws the stored chart and 3 the stored graph.
' The three snapshot arrays are indexed from zero, so memory n reads element n - 1. Whatever the
' type, the handler ends by making fraMemory visible and raising it above other controls, so the
' order is: record selection, set up the view, then show the frame.
Imports System.IO.File
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Data.Common


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Windows Flexi Memory "
    ''' <summary>
    ''' Handles memory 1, whose snapshots sit at index 0 of each array. intMemorySelected is set
    ''' before the Select, so it changes even when intMemorisedDisplayType matches no Case.
    ''' </summary>
    Private Sub mnuMemory1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMemory1.Click

        '*****************************************************************************************************************************************
        ' This Procedure can be called to select memory 1
        '*****************************************************************************************************************************************

        intMemorySelected = 1

        ' intMemorisedDisplayType is only read here and never changed; a value outside 0 to 3
        ' matches no Case, so list visibility and the picture stay as they were while the frame is
        ' still shown below.
        Select Case intMemorisedDisplayType

            ' Type 0 reads objDisplayBitmap_ParamsMemoryObject(0), the parameters snapshot for
            ' memory 1.
            Case 0

                ' Parameters

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' All lists are hidden first so one left visible by an earlier amortization
                ' view cannot cover the image. The snapshot is drawn unscaled at the top-left
                ' corner.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(0), 0, 0)
                ' picMemory is given the shared objDisplayBitmap_MEMORYObject, not the per-memory
                ' snapshot, so the array element is only read as a drawing source and is never
                ' handed to the picture box itself.
                picMemory.Image = objDisplayBitmap_MEMORYObject

            ' Type 1 draws nothing and leaves picMemory.Image as it was, so the table must be a
            ' separate control laid over whatever picture is already there.
            Case 1

                ' Amortization table

                ' Reset every component
                lstMemory1.Visible = True
                ' Only lstMemory1 stays visible; hiding the other six ensures a table kept for a
                ' different memory cannot show at the same time.
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' BringToFront moves the list to the top of its parent's z-order, so it is drawn
                ' over the picture box wherever the two overlap.
                lstMemory1.BringToFront()

            ' Type 2 reads objDisplayBitmap_ChartMemoryObject(0), the chart snapshot for memory 1.
            Case 2

                ' Chart

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Drawn at 0, 0 on the same target that types 0 and 3 use, so each view paints
                ' over whatever the previous click left there, as far as the new image reaches.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(0), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            ' Type 3 reads objDisplayBitmap_GraphMemoryObject(0), the graph snapshot for memory 1.
            Case 3

                ' Graph

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(0), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

        End Select

        ' Runs after the Select for every display type, including unmatched ones, so a memory menu
        ' click always leaves the frame on screen.
        fraMemory.Visible = True
        ' Raising the frame last puts it above its own siblings; the list raised earlier is
        ' ordered only among the controls of its own parent.
        fraMemory.BringToFront()

    End Sub

    ''' <summary>
    ''' Handles memory 2 with the same steps, reading array index 1 and using lstMemory2. Example:
    ''' with intMemorisedDisplayType = 3, memory 2 draws objDisplayBitmap_GraphMemoryObject(1) onto
    ''' the shared surface, then shows the frame.
    ''' </summary>
    Private Sub mnuMemory2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMemory2.Click

        '*****************************************************************************************************************************************
        ' This Procedure can be called to select memory 2
        '*****************************************************************************************************************************************

        intMemorySelected = 2

        ' The display type is the same field the other six handlers read, so switching memories
        ' keeps the current view type and only changes which memory's data fills it.
        Select Case intMemorisedDisplayType

            Case 0

                ' Parameters

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Index 1 here is memory 2; the index is always the memory number minus one, so a
                ' new memory item would need a matching element in all three arrays.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(1), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            ' Type 1 for memory 2 leaves the picture untouched and relies on lstMemory2 covering
            ' it.
            Case 1

                ' Amortization table

                ' Reset every component
                lstMemory1.Visible = False
                ' lstMemory2 is the only list made visible, matching intMemorySelected = 2.
                lstMemory2.Visible = True
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Without this call, lstMemory2 could sit under the picture box and the table
                ' would stay hidden despite being visible.
                lstMemory2.BringToFront()

            Case 2

                ' Chart

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Memory 2's chart comes from element 1 of the chart array and is drawn unscaled
                ' at the top-left corner of the shared surface.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(1), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 3

                ' Graph

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Memory 2's graph comes from element 1 of the graph array.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(1), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

        End Select

        ' The frame is shown regardless of which Case ran.
        fraMemory.Visible = True
        fraMemory.BringToFront()

    End Sub

    ''' <summary>
    ''' Handles memory 3, reading index 2 of each snapshot array and using lstMemory3 for the table
    ''' view.
    ''' </summary>
    Private Sub mnuMemory3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMemory3.Click

        '*****************************************************************************************************************************************
        ' This Procedure can be called to select memory 3
        '*****************************************************************************************************************************************

        intMemorySelected = 3

        ' Example: with intMemorisedDisplayType = 2, memory 3 hides all seven lists and draws
        ' objDisplayBitmap_ChartMemoryObject(2).
        Select Case intMemorisedDisplayType

            Case 0

                ' Parameters

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' The snapshot for memory 3 is element 2; drawing it onto the shared surface
                ' overwrites the part of the last image it covers.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(2), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 1

                ' Amortization table

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                ' Only lstMemory3 is made visible, matching intMemorySelected = 3.
                lstMemory3.Visible = True
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Brings memory 3's table above the picture box, which still holds whatever image
                ' was last assigned.
                lstMemory3.BringToFront()

            Case 2

                ' Chart

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(2), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 3

                ' Graph

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Memory 3's graph is element 2 of the graph array.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(2), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

        End Select

        ' Shown after every Case so the frame appears whichever view was chosen.
        fraMemory.Visible = True
        fraMemory.BringToFront()

    End Sub

    ''' <summary>
    ''' Handles memory 4, reading index 3 of each snapshot array and using lstMemory4 for the table
    ''' view.
    ''' </summary>
    Private Sub mnuMemory4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMemory4.Click

        '*****************************************************************************************************************************************
        ' This Procedure can be called to select memory 4
        '*****************************************************************************************************************************************

        intMemorySelected = 4

        ' Example: with intMemorisedDisplayType = 0, memory 4 draws
        ' objDisplayBitmap_ParamsMemoryObject(3) and assigns the shared bitmap to picMemory.
        Select Case intMemorisedDisplayType

            Case 0

                ' Parameters

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(3), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 1

                ' Amortization table

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                ' Only lstMemory4 is made visible, matching intMemorySelected = 4.
                lstMemory4.Visible = True
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Puts memory 4's table on top of the picture, which type 1 leaves unchanged.
                lstMemory4.BringToFront()

            Case 2

                ' Chart

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(3), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 3

                ' Graph

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Memory 4's graph is element 3 of the graph array.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(3), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

        End Select

        ' The frame becomes visible for every display type, matched or not.
        fraMemory.Visible = True
        fraMemory.BringToFront()

    End Sub

    ''' <summary>
    ''' Handles memory 5, reading index 4 of each snapshot array and using lstMemory5 for the table
    ''' view.
    ''' </summary>
    Private Sub mnuMemory5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMemory5.Click

        '*****************************************************************************************************************************************
        ' This Procedure can be called to select memory 5
        '*****************************************************************************************************************************************

        intMemorySelected = 5

        ' Example: with intMemorisedDisplayType = 1, memory 5 hides every list except lstMemory5
        ' and draws nothing.
        Select Case intMemorisedDisplayType

            Case 0

                ' Parameters

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Memory 5's parameters snapshot is element 4.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(4), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 1

                ' Amortization table

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = True
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Raises lstMemory5 so the table is drawn over the unchanged picture box.
                lstMemory5.BringToFront()

            Case 2

                ' Chart

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Memory 5's chart is element 4 of the chart array.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(4), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 3

                ' Graph

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(4), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

        End Select

        ' The frame is shown after every Case, so it appears even when no view was set up.
        fraMemory.Visible = True
        fraMemory.BringToFront()

    End Sub

    ''' <summary>
    ''' Handles memory 6, reading index 5 of each snapshot array and using lstMemory6 for the table
    ''' view.
    ''' </summary>
    Private Sub mnuMemory6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMemory6.Click

        '*****************************************************************************************************************************************
        ' This Procedure can be called to select memory 6
        '*****************************************************************************************************************************************

        intMemorySelected = 6

        ' Example: with intMemorisedDisplayType = 3, memory 6 draws
        ' objDisplayBitmap_GraphMemoryObject(5).
        Select Case intMemorisedDisplayType

            Case 0

                ' Parameters

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(5), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 1

                ' Amortization table

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                ' Only lstMemory6 is made visible, matching intMemorySelected = 6.
                lstMemory6.Visible = True
                lstMemory7.Visible = False

                ' Raises lstMemory6 above the picture box so its table can be seen.
                lstMemory6.BringToFront()

            Case 2

                ' Chart

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Memory 6's chart is element 5 of the chart array.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(5), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 3

                ' Graph

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(5), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

        End Select

        ' Showing and raising the frame comes last, after the view inside it has been set up.
        fraMemory.Visible = True
        fraMemory.BringToFront()

    End Sub

    ''' <summary>
    ''' Handles memory 7, the highest memory number here, reading index 6, the highest index used in
    ''' each snapshot array, and lstMemory7.
    ''' </summary>
    Private Sub mnuMemory7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMemory7.Click

        '*****************************************************************************************************************************************
        ' This Procedure can be called to select memory 7
        '*****************************************************************************************************************************************

        intMemorySelected = 7

        ' Example: with intMemorisedDisplayType = 0, memory 7 draws
        ' objDisplayBitmap_ParamsMemoryObject(6).
        Select Case intMemorisedDisplayType

            Case 0

                ' Parameters

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ParamsMemoryObject(6), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 1

                ' Amortization table

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                ' Only lstMemory7 is made visible, matching intMemorySelected = 7.
                lstMemory7.Visible = True

                ' Raises lstMemory7 above the picture box, which type 1 leaves as it was.
                lstMemory7.BringToFront()

            Case 2

                ' Chart

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Memory 7's chart is element 6 of the chart array.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_ChartMemoryObject(6), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

            Case 3

                ' Graph

                ' Reset every component
                lstMemory1.Visible = False
                lstMemory2.Visible = False
                lstMemory3.Visible = False
                lstMemory4.Visible = False
                lstMemory5.Visible = False
                lstMemory6.Visible = False
                lstMemory7.Visible = False

                ' Memory 7's graph is element 6 of the graph array, drawn at 0, 0 like the other
                ' snapshots.
                objDisplay_MEMORYObject.DrawImage(objDisplayBitmap_GraphMemoryObject(6), 0, 0)
                picMemory.Image = objDisplayBitmap_MEMORYObject

        End Select

        ' The frame is shown for every display type, so the last memory behaves the same as the
        ' other six.
        fraMemory.Visible = True
        fraMemory.BringToFront()

    End Sub

#End Region


End Class
