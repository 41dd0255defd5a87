' Lets the user pick a registered cabinet from the shared cablist array and remove it. On load,
' the list box gets each cabinet name in array order and the first is selected. OK finds the first
' matching entry that is not connected, passes its name to RemoveCabinet, shifts later entries
' down one slot and then calls DropLastCabinet. Errors are logged rather than raised.
Option Strict Off
Option Explicit On

Imports Mirario.mdlGlobal
Public Class FrmUnregister

#Region " Sub LoadResourceStrings "
    Private Sub LoadResourceStrings()
        Try

        Catch exp As Exception
            MessageBox.Show(Err.Description, "Unregister Cabinet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            WriteLog(exp.Message)
            WriteLog(exp.StackTrace)
        End Try
    End Sub
#End Region
#Region " Button click event to remove cabinet from cabinet list"
    Private Sub cmdok_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdok.Click
        Dim i As Integer
        Dim j As Integer
        Dim rc As Integer
        Try
            Dim iCabIndex As Integer

            iCabIndex = -1

            For j = 0 To UBound(cablist)
                ' The cabinet removed is the list selection; a name match that is still connected
                ' counts as not found.
                If cablist(j).Name = CStr(lbxUnregcab.SelectedItem) And cablist(j).Isconnected = False Then
                    iCabIndex = j
                    Exit For
                End If
            Next
            ' Minus one means no disconnected entry carries the selected name, so the array is
            ' left untouched.
            If iCabIndex = -1 Then
                MessageBox.Show("Please disconnect the cabinet before unregistering. ", "Unregister Cabinet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                rc = mdlFunctions.RemoveCabinet(CStr(lbxUnregcab.SelectedItem))
                ' Removing the last entry needs no shift. Otherwise each later entry is copied
                ' into the slot before it: with entries 0 to 3 and index 1 selected, 2 moves to 1
                ' and 3 moves to 2, leaving a copy of entry 3 in the final slot.
                If iCabIndex = UBound(cablist) Then
                Else
                    ' j still holds the matched index because the search left with Exit For, so
                    ' copying starts right after it.
                    For i = j + 1 To UBound(cablist)
                        cablist(iCabIndex).Name = cablist(i).Name
                        cablist(iCabIndex).Isconnected = cablist(i).Isconnected
                        cablist(iCabIndex).PortId = cablist(i).PortId
                        cablist(iCabIndex).ServerAddress = cablist(i).ServerAddress
                        cablist(iCabIndex).userDbid = cablist(i).userDbid
                        cablist(iCabIndex).DBPath = cablist(i).DBPath
                        cablist(iCabIndex).Type = cablist(i).Type
                        cablist(iCabIndex).SiteId = cablist(i).SiteId
                        iCabIndex = iCabIndex + 1
                    Next
                End If
                ' Called after the shift in both branches, where the final slot holds either the
                ' removed cabinet or a leftover copy.
                mdlFunctions.DropLastCabinet()

            End If

        Catch exp As Exception
            ' The form closes before the error is logged.
            Me.Close()
            WriteLog(exp.Message)
            WriteLog(exp.StackTrace)

        End Try
    End Sub
    Private Sub FrmUnregister_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Try
            Me.CenterToScreen()

            LoadResourceStrings()

            lbxUnregcab.Items.Clear()
            ' A Nothing array means no cabinet is registered, so mnuUnregister on frmCSVImport is
            ' disabled and the form closes.
            If Not cablist Is Nothing Then
                For i = 0 To UBound(cablist)
                    lbxUnregcab.Items.Add(cablist(i).Name)
                Next
                ' Gives the OK handler a selection to match.
                lbxUnregcab.SelectedIndex = 0
            Else
                MessageBox.Show("There is no cabinet registered.", "Unregister Repository", MessageBoxButtons.OK, MessageBoxIcon.Error)
                frmCSVImport.mnuUnregister.Enabled = False
                Me.Close()
                Exit Sub
            End If

        Catch exp As Exception
            WriteLog(exp.Message)
            WriteLog(exp.StackTrace)
        End Try
    End Sub
#End Region
#Region " Button Click event for closing form"
    Private Sub cmdcancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdcancel.Click
        Try
            Me.Close()
        Catch exp As Exception
            WriteLog(exp.Message)
            WriteLog(exp.StackTrace)
        End Try
    End Sub
#End Region
End Class
