#Region "Imports statements"
Imports System.Xml
Imports Mirario.mdlGlobal
Imports Mirario.mdlDataStructure
#End Region

Public Class frmRegister

#Region "Private Member Variables"
    Dim SiteList() As TagSites
    Dim udtcablist() As TagCabinetList
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Microsoft Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Private Sub procedures"
#Region "Destination Form Functions"
    Private Sub btnfrmRegClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnfrmRegClose.Click
        Me.Close()
    End Sub

    Private Sub LoadResourceStrings()
        Try
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub
#End Region

#Region "Connect Command Button Functions"
    '<Summary>
    '  This Procedure Gets the list Of cabinets in a specified IP,
    '  And loads it into the cabinet dropdown combo,
    '  It Is called when the Connect Button Is pressed.
    ' </Summary>
    Private Sub cmdConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConnect.Click
        Dim NoofCabs As Integer
        Dim ctr As Integer
        Dim arrIPinOctaves() As String

        Try
            cboCablist.Enabled = True
            cboSites.Enabled = True
            cboCablist.Enabled = True
            cboSites.Enabled = True

            '************ Added condition to validate IP
            'That each octave in IP should only contain up to 3 digit values
            '*************
            ' With IncludePromptAndLiterals the text always holds three dots, so Split gives four
            ' parts even when the box is empty.
            arrIPinOctaves = mskIPAdd.Text.Split("."c)
            For ctr = 0 To UBound(arrIPinOctaves)
                ' The mask prompt is a space and literals are included, so an unfilled octet
                ' arrives as spaces. This blank test must run before CInt, which cannot parse
                ' spaces.
                If Trim(arrIPinOctaves.GetValue(ctr).ToString) = "" Then
                    Me.Enabled = True
                    MessageBox.Show(My.Resources.str027,
                     My.Resources.Str028, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' The mask admits only digits, up to 999 per octet, so only the upper bound needs
                ' checking here.
                If CInt(arrIPinOctaves.GetValue(ctr)) > 255 Then
                    Me.Enabled = True
                    MessageBox.Show(My.Resources.str027,
                     My.Resources.Str028, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next

            ' The form stays disabled through the remote call. Each exit path below, including the
            ' Catch, re-enables it.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            udtcablist = becalls.GetRemoteCabinetListEx(Trim(ParseConnectString(mskIPAdd.Text)), CInt(Trim(txtPortNo.Text)), NoofCabs, sErrdescription)

            Me.Cursor = Cursors.Default

            ' A count of zero or less is treated as failure, and sErrdescription is shown as the
            ' reason.
            If NoofCabs <= 0 Then

                Me.Enabled = True
                cboCablist.Items.Clear()
                cboSites.Items.Clear()
                cmdOK.Enabled = False

                MessageBox.Show(sErrdescription, My.Resources.Str028, MessageBoxButtons.OK, MessageBoxIcon.Information)
                cboCablist.Enabled = False
                cboSites.Enabled = False
                cmdOK.Enabled = False
                Exit Sub
            End If

            cmdOK.Enabled = True

            cboCablist.Tag = ParseConnectString(mskIPAdd.Text)
            cboCablist.Items.Clear()
            For ctr = 0 To NoofCabs - 1
                cboCablist.Items.Add(Trim(udtcablist(ctr).Name))
            Next

            lblSites.Visible = True
            cboSites.Visible = True
            lblSites.Enabled = True
            cboSites.Enabled = True

            ' This blocks further clicks only. The Enter key handlers call cmdConnect_Click
            ' directly.
            cmdConnect.Enabled = False

            'store the width of cboCabList
            'and deduct 30 from the width of cabinets combo
            'and assign the same deduction to sites combo width
            cboSites.Tag = cboCablist.Width
            ' Keeps a 30 pixel gap between the two combos. With the designer sizes (Left 11, Width
            ' 139, sites Left 180): 139 - ((139 + 11 + 30) - 180) = 139, so the cabinet combo ends
            ' at 150, 30 short of 180. The original width is kept in cboSites.Tag first.
            cboCablist.Width = cboCablist.Width - (((cboCablist.Width + cboCablist.Left) + 30) - cboSites.Left)

            cmdOK.Enabled = True
            cboCablist.Enabled = True
            lblCabinets.Enabled = True


            ' Selecting index 0 raises SelectedIndexChanged, which loads the sites. The cabinet
            ' list must be filled first.
            cboCablist.SelectedIndex = 0

            Me.Enabled = True


        Catch ex As Exception
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            cboCablist.Items.Clear()
            cboSites.Items.Clear()
            cboCablist.Enabled = False
            cboSites.Enabled = False
            cmdOK.Enabled = False
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            MessageBox.Show(ex.Message, My.Resources.Str028, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    '<Summary>
    '  This Procedure resides on Register form, It gets called when a cabinet in
    '  The drop-down list is selected, It sets the site list available for the selected cabinet.
    '   Refresh sites combo box
    '   Get sitelist from cabref
    '   If number of sites is not zero then load them into combo
    '   Else show "None" and disable registration
    ' </Summary>
    Private Sub cboCabList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCablist.SelectedIndexChanged
        Dim ctr As Integer
        Dim NoofSites As Integer
        Dim iStatus As Integer

        Try

            If (cboCablist.SelectedIndex = -1) Then
                Exit Sub
            End If

            ' Sets the global cabinet name as a side effect of every selection.
            glbCabinetName = cboCablist.SelectedItem.ToString()

            cboSites.Items.Clear()

            Cursor = Cursors.WaitCursor

            SiteList = becalls.GetSiteListForCabinet(Trim(ParseConnectString(mskIPAdd.Text)), CInt(Trim(txtPortNo.Text)), glbCabinetName, iStatus, NoofSites, sErrdescription)

            Cursor = Cursors.Default

            cmdOK.Enabled = True

            ' A "None" placeholder has no SiteList entry, so OK stays disabled to keep cmdOk_Click
            ' from indexing SiteList with it.
            If NoofSites < 1 Then
                Cursor = Cursors.Default
                cboSites.Items.Insert(0, "None")
                cmdOK.Enabled = False
                cboSites.SelectedIndex = 0
                ' Application will not allow user to proceed with registration if no sites are available
                Me.Enabled = True
                Exit Sub
            End If

            For ctr = 0 To NoofSites - 1
                cboSites.Items.Insert(ctr, Trim(SiteList(ctr).SiteName))
            Next

            cboSites.SelectedIndex = 0

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            Me.Enabled = True
            Exit Sub
        End Try
    End Sub

    Private Sub mskIPAdd_GotFocus()
        Try
            mskIPAdd.SelectionStart = 0
            mskIPAdd.SelectionLength = Len(mskIPAdd.Text)
            mskIPAdd.Text.Remove(0, mskIPAdd.SelectionLength)

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub

#End Region

#Region "Ok Button Event Procedure"
    '<Summary>
    '  This Procedure resides on Register form, It gets called when OK button of
    '  Register form is clicked, It holds the code to add the selected cabinet info to
    '  the main cabinet list (Only if it is not already existing in the main list of cabs).
    ' </Summary>
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim ctr As Integer
        Dim Upctr As Integer
        Dim intCabAdded As Integer

        Try

            ' Duplicates are detected by name only, so the same name from another server is also
            ' rejected.
            If Not (cablist Is Nothing) Then

                For ctr = 0 To UBound(cablist)
                    If cablist(ctr).Name = cboCablist.SelectedItem.ToString() Then
                        MessageBox.Show("Cabinet has already been registered.", My.Resources.Str028, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                Next

            End If

            ' Combo indexes are used straight as array indexes. This holds only while the combos
            ' stay unsorted and are filled in array order, as they are at the Add and Insert
            ' loops.
            intCabAdded = RegisterCabinet(Trim(ParseConnectString(mskIPAdd.Text)), Trim(txtPortNo.Text), udtcablist(cboCablist.SelectedIndex).Name, SiteList(cboSites.SelectedIndex).SiteId.ToString(), udtcablist(cboCablist.SelectedIndex).Type, udtcablist(cboCablist.SelectedIndex).DBPath)

            ' RegisterCabinet returns 1 only after the file is saved. On 0 the in-memory list is
            ' left unchanged, the user is told and the dialog stays open.
            If intCabAdded = 1 Then

                frmCSVImport.mnuUnregister.Enabled = True

                If Not (cablist Is Nothing) Then
                    Upctr = UBound(cablist) + 1
                Else
                    Upctr = 0
                End If

                ' Grows the array by one slot, or creates it with a single slot when cablist is
                ' Nothing.
                ReDim Preserve cablist(Upctr)
                cablist(Upctr).Name = udtcablist(cboCablist.SelectedIndex).Name
                cablist(Upctr).ServerAddress = Trim(ParseConnectString(mskIPAdd.Text))
                cablist(Upctr).PortId = Trim(txtPortNo.Text)
                cablist(Upctr).Type = udtcablist(cboCablist.SelectedIndex).Type
                cablist(Upctr).DBPath = udtcablist(cboCablist.SelectedIndex).DBPath
                cablist(Upctr).SiteId = SiteList(cboSites.SelectedIndex).SiteId
                cablist(Upctr).userDbid = ""
                cablist(Upctr).Isconnected = False
            Else
                MessageBox.Show("The cabinet could not be registered.", My.Resources.Str028, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Me.Close()
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub
#End Region

#Region "Update Remote Cabinet Information"
    ''' <summary>
    ''' Appends one cabinet entry under the root's Cabinets child in CabinetInfo.xml, creating that
    ''' child if it is absent. Returns 1 on success and 0 on any exception, which is logged. No
    ''' duplicate check is made here. SiteIndex receives the site id.
    ''' </summary>
    Public Function RegisterCabinet(ByVal ServerAddress As String, ByVal PortId As String, ByVal CabinetName As String, ByVal SiteIndex As String, ByVal CabinetType As String, ByVal Databasetype As String) As Integer
        Dim iResult As Integer
        Try
            Dim xCabinet As XmlElement
            Dim xEl As XmlElement
            Dim xName As XmlElement
            Dim xePortNo As XmlElement
            Dim xeServerAddress As XmlElement
            Dim xeCabType As XmlElement
            Dim xeSiteIndex As XmlElement
            Dim xeDataBaseType As XmlElement

            Dim xmlDoc As New XmlDocument
            Dim xmlRoot As XmlNode
            Dim iCabinetsIndex As Integer
            Dim bCabinetsFound As Boolean
            Dim strCabFileName As String
            Dim xnode As XmlNode

            Dim intLoop As Integer

            ' Stops the load from resolving external DTDs or entities.
            xmlDoc.XmlResolver = Nothing
            bCabinetsFound = False
            strCabFileName = appPath & "\CabinetInfo.xml"
            ' A missing or malformed file throws here, and the function returns 0.
            xmlDoc.Load(strCabFileName)
            xmlRoot = xmlDoc.DocumentElement

            ' Only direct children of the root are searched. The first one named Cabinets is used.
            For intLoop = 0 To xmlRoot.ChildNodes.Count - 1
                xnode = xmlRoot.ChildNodes(intLoop)
                If xnode.LocalName = "Cabinets" Then
                    iCabinetsIndex = intLoop
                    bCabinetsFound = True
                    Exit For
                End If
            Next intLoop

            If bCabinetsFound = True Then 'Cabinet node exists in the xml file
                xEl = CType(xmlDoc.DocumentElement.ChildNodes(iCabinetsIndex), XmlElement)
            Else
                xEl = xmlDoc.CreateElement("Cabinets")
                xEl.InnerText = " "
                xmlRoot.AppendChild(xEl)
            End If

            ' The element name for each entry comes from a resource string.
            xCabinet = xmlDoc.CreateElement(My.Resources.str038)
            xCabinet.InnerText = ""
            xEl.AppendChild(xCabinet)

            xName = xmlDoc.CreateElement("Name")
            xName.InnerText = CabinetName
            xCabinet.AppendChild(xName)

            xeServerAddress = xmlDoc.CreateElement("ServerAddress")
            xeServerAddress.InnerText = ServerAddress
            xCabinet.AppendChild(xeServerAddress)

            xePortNo = xmlDoc.CreateElement("PortId")
            xePortNo.InnerText = PortId
            xCabinet.AppendChild(xePortNo)

            xeSiteIndex = xmlDoc.CreateElement("SiteIndex")
            xeSiteIndex.InnerText = SiteIndex
            xCabinet.AppendChild(xeSiteIndex)

            xeCabType = xmlDoc.CreateElement("CabinetType")
            xeCabType.InnerText = CabinetType
            xCabinet.AppendChild(xeCabType)

            xeDataBaseType = xmlDoc.CreateElement("DataBaseType")
            xeDataBaseType.InnerText = Databasetype
            xCabinet.AppendChild(xeDataBaseType)

            ' Rewrites the whole file.
            xmlDoc.Save(strCabFileName)
            iResult = 1
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)

        End Try

        Return iResult
    End Function
#End Region

#Region "Methods related to register cabinets Screen"
    Private Sub Register_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Called when the form is loaded, before it is displayed
        Try

            ' The combos and OK stay disabled until a connect succeeds.
            cboCablist.Items.Clear()
            cboSites.Items.Clear()
            cboCablist.Enabled = False
            cboSites.Enabled = False
            cmdOK.Enabled = False
            mskIPAdd.Clear()
            ActiveControl = mskIPAdd

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub mskIPAdd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskIPAdd.TextChanged
        ' This is the text of an untouched mask: spaces as prompt, dots as literals. Connect is
        ' enabled only when both the IP and the port are non-empty.
        If mskIPAdd.Text = "   .   .   .   " Then
            cmdConnect.Enabled = False
        ElseIf txtPortNo.Text <> "" Then
            cmdConnect.Enabled = True
        End If
    End Sub

    Private Sub txtPortNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPortNo.TextChanged
        If txtPortNo.Text = "" Then
            cmdConnect.Enabled = False
        ElseIf mskIPAdd.Text <> "   .   .   .   " Then
            cmdConnect.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This handler is shared with both combos and the Close button, so Enter in any of them also
    ''' runs Connect.
    ''' </summary>
    Private Sub mskIPAdd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboCablist.KeyPress, cboSites.KeyPress, btnfrmRegClose.KeyPress, mskIPAdd.KeyPress
        Try
            If Asc(e.KeyChar) = 13 Then
                cmdConnect_Click(sender, e)

            ElseIf Asc(e.KeyChar) = 27 Then
                Me.Close()
            ElseIf Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 32 Then


                ' InStr is 1-based, so the position it returns is the 0-based index just past the
                ' dot. With "192.   .   .   " and the caret at 1, it returns 4 and the caret moves
                ' to the start of the second octet.
                Dim strpos As Int16 = InStr(mskIPAdd.SelectionStart + 1, mskIPAdd.Text, ".", CompareMethod.Text)
                If strpos > 0 Then mskIPAdd.SelectionStart = strpos
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub txtPortNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPortNo.KeyPress
        If Asc(e.KeyChar) = 13 Then
            cmdConnect_Click(sender, e)
        ElseIf Asc(e.KeyChar) = 27 Then
            Me.Close()
        End If
    End Sub

    Private Sub mskIPAdd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskIPAdd.Enter
        ' The Split in cmdConnect_Click and the blank comparisons in the TextChanged handlers rely
        ' on this format.
        mskIPAdd.TextMaskFormat = MaskFormat.IncludePromptAndLiterals
        mskIPAdd.SelectionStart = 0
        mskIPAdd.SelectionLength = Len(mskIPAdd.Text)
    End Sub
#End Region
#End Region
End Class
