Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The root-folder picker (frmFolderView) against the server stand-in's folders.
''' </summary>
<Collection("server")>
Public Class FolderViewTests
    ''' <summary>
    ''' Fixture shared by the "server" collection; each test calls Connect on it before any becalls
    ''' use.
    ''' </summary>
    Private ReadOnly oServer As DocServerFixture

    Public Sub New(ByVal oFixture As DocServerFixture)
        oServer = oFixture
    End Sub

    'Runs one of the form's event handlers as a click on sender would
    Private Shared Sub Raise(ByVal oForm As frmFolderView, ByVal sHandler As String, ByVal oSender As Object)
        ' The handler is looked up by name among private instance methods and called with the
        ' sender and a Nothing event argument, so a renamed handler fails here and a handler that
        ' reads its e argument would not work this way.
        GetType(frmFolderView).GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, New Object() {oSender, Nothing})
    End Sub

    <Fact>
    Public Sub NextListsTheFollowingPageAlsoAfterGoingBackAndStopsAtTheLast()
        oServer.Connect()
        ' The random key makes the wildcard search below match only the five folders made by this
        ' run.
        Dim sKey As String = "F" & Guid.NewGuid().ToString("N")
        Dim sErr As String = "", iId, iVol As Integer
        For i As Integer = 1 To 5
            Assert.Equal(0, mdlGlobal.becalls.AddFolder(sKey & i, sErr, iId, iVol, 0, "Y"))
        Next
        ' With a batch of two, the five folders split into pages "1,2", then "3,4", then "5".
        mdlGlobal.glbBatchSize = "2"
        Using oForm As New frmFolderView
            ' Cuts the key off each item so only its number suffix shows, e.g. key & "3" lists as
            ' "3".
            Dim Listed = Function() String.Join(",", oForm.lvwFolders.Items.Cast(Of ListViewItem)().Select(Function(x) x.Text.Substring(sKey.Length)))
            oForm.TxtSearchFoldName.Text = sKey & "*"
            oForm.Show()
            Assert.Equal("1,2", Listed())
            Raise(oForm, "lnklblNext_LinkClicked", oForm.lnklblNext)
            Assert.Equal("3,4", Listed())
            ' Going back and then forward again must land on "3,4" once more, neither skipping nor
            ' repeating a page.
            Raise(oForm, "lnklblPrevious_LinkClicked", oForm.lnklblPrevious)
            Raise(oForm, "lnklblNext_LinkClicked", oForm.lnklblNext)
            Assert.Equal("3,4", Listed())
            Raise(oForm, "lnklblNext_LinkClicked", oForm.lnklblNext)
            Assert.Equal("5", Listed())
            ' The last page holds a single folder, and Next is disabled there.
            Assert.False(oForm.lnklblNext.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub NewFolderMadeAfterGoingUpIsMadeInTheFolderShown()
        oServer.Connect()
        Dim sKey As String = "G" & Guid.NewGuid().ToString("N")
        Dim sErr As String = "", iId, iVol As Integer
        Assert.Equal(0, mdlGlobal.becalls.AddFolder(sKey, sErr, iId, iVol, 0, "Y"))
        Using oForm As New frmFolderView, oTimer As New Timer With {.Interval = 100}
            oForm.TxtSearchFoldName.Text = sKey
            oForm.Show()
            ' Opening the found folder and then going up to the root means the root is what the
            ' list shows when the new folder is made.
            Raise(oForm, "lvwFolders_MouseDoubleClick", oForm.lvwFolders)
            Raise(oForm, "lnkRootFolder_LinkClicked", oForm.lnkRootFolder)
            'Answers the modal new-folder dialog
            AddHandler oTimer.Tick, Sub()
                                        ' The new-folder dialog is modal, so PerformClick below
                                        ' blocks and these ticks run inside its message loop;
                                        ' ToList takes a copy because pressing OK closes the form
                                        ' and changes OpenForms.
                                        For Each oNew As frmNewFolder In Application.OpenForms.OfType(Of frmNewFolder)().ToList()
                                            oNew.txtFolderName.Text = sKey & "N"
                                            oNew.BtnfolOK.PerformClick()
                                        Next
                                    End Sub
            oTimer.Start()
            oForm.cmdCreateNewFolder.PerformClick()
            ' The new folder is the selected item and its Tag holds its id; a parent of 0 shows it
            ' went into the folder shown, not the one opened before.
            Dim oMade As TagFolder = mdlGlobal.becalls.GetFolderProp(sErr, CInt(oForm.lvwFolders.SelectedItems(0).Tag), 0, "N")
            Assert.Equal(sKey & "N", oMade.FolderName)
            Assert.Equal(0, oMade.ParentId)
        End Using
    End Sub
End Class
