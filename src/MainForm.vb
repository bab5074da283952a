' Runs a firmware update of a networked instrument over VXI-11 from a Windows form. It finds
' servers, links only to DefaultIP, reads the identification string and MAC address, and compares
' firmware date codes. It then flashes images, reboots, relinks, rewrites revision, MAC and serial
' number, reboots again and verifies the identification string. Form fields carry state between
' handlers: the link handles, ErrorCode from the last device call, Instring as the shared reply
' buffer, and UpdateState, which steps from 0 to 3 as stages succeed. The flash handler depends on
' an earlier successful link that filled OldIDN, macaddr and SerNum, and it checks UpdateState
' after LdFlash and after cmdWrtRev before going on.
Imports System.Threading

Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' CmdStr holds text handed to Tout. Spaces100 is set to 100 spaces at load and copied into
    ''' server and Instring before native calls write replies into them, so those calls see a
    ''' 100-character buffer.
    ''' </summary>
    Dim CmdStr, Spaces100 As String
    Public Linknum As Integer
    Public LinknumI As Integer
    Dim server As String
    ''' <summary>
    ''' budlink holds the handle made by Relink and udlink a second handle. Each is tested as true
    ''' when nonzero, and is destroyed and zeroed before linking and on exit; after a reboot it is
    ''' only zeroed.
    ''' </summary>
    Public budlink As Integer
    Public udlink As Integer
    ''' <summary>
    ''' Set to CR LF at load and used to join lines in the text boxes.
    ''' </summary>
    Public NewLine As Object
    Public CurRev As String
    Public Instring As String
    ''' <summary>
    ''' Set to 1 after a factory reset or a revision write, 2 after Exit has warned once, and 0
    ''' after a successful reboot; Exit leaves the program only when it is not 1.
    ''' </summary>
    Public _configChangedFlag As Object
    Public _revisionChangedFlag As Object
    ''' <summary>
    ''' Set to 1 after device traffic so that Timer2 skips its keep-alive poll for one tick, after
    ''' which the timer clears it.
    ''' </summary>
    Public MsgSentFlg As Object
    ''' <summary>
    ''' Status of the most recent device call; the handlers treat 0 as success.
    ''' </summary>
    Public ErrorCode As Short

    Const winPictureBox As Integer = &H1EC302
    Const winCommandButton As Integer = &H1EA205
    ''' <summary>
    ''' OldIDN is the identification string seen on the first successful link. NewIDN is the string
    ''' read back after cmdWrtRev, and the final check in cmdLdFlash compares against it.
    ''' </summary>
    Public OldIDN As String
    Public NewIDN As String
    ''' <summary>
    ''' Declared with indexes 0 to 10; load fills 0 to 6 and sets HFileCnt to 7, the number of names
    ''' in use.
    ''' </summary>
    Dim HTMLFiles(10) As String
    Dim HFileCnt As Short

    ''' <summary>
    ''' 0 idle, 1 after the first link read the MAC address, 2 after all flash images are written, 3
    ''' after revision, MAC and serial are written and the ID is read back.
    ''' </summary>
    Public UpdateState As Short
    Public SNstring As String
    Public macaddr As String
    Public userIDN As String
    Public userIDNFlg As Object
    ''' <summary>
    ''' When 1, Exit sends a lock command and a save command over budlink before closing the links.
    ''' </summary>
    Public Lockstate As Short
    Public FlashCnt As Integer
    Public SerNum As Integer

    ''' <summary>
    ''' findVXIserver(0, server) returns the server count and writes the first name into server;
    ''' each later call with index i writes the next name. The loop inserts the name it holds, then
    ''' fetches the next one, and leaves on the last entry so it never fetches past the count.
    ''' </summary>
    Private Sub cmdFindSrvrs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindSrvrs.Click

        Dim i As Object, numsrvrs As Short
        txtError.Visible = False
        txtError.Refresh()
        txtSvrResp.Text = ""
        Call txtSvrResp.Refresh()
        txtResults.Text = "FindServers: Wait while looking for VXI-11 Interfaces"
        Call txtResults.Refresh()
        ' Gives the native call a 100-character buffer to write the name into.
        server = Spaces100
        numsrvrs = findVXIserver(0, server)
        If numsrvrs = -1 Then
            txtError.Text = "Find Server Error" & Str$(ErrorCode) & " - Retry"
            txtError.Visible = True
            Beep()
        ElseIf numsrvrs = 0 Then
            txtError.Text = "No Servers found"
            txtError.Visible = True
            Call Beep()
        Else
            combSrvrs.Items.Clear()
            ' Example with 3 servers: i=1 inserts the first name and fetches index 1, i=2 inserts
            ' that name and fetches index 2, i=3 inserts it and exits.
            For i = 1 To numsrvrs
                combSrvrs.Items.Insert((i - 1), server)
                If i = numsrvrs Then
                    If numsrvrs = 1 Then
                        txtResults.Text = "FindServers: " & Str$(numsrvrs) & " server found"
                        ' Only a single server is selected automatically; with several, the user
                        ' must pick one.
                        combSrvrs.SelectedIndex = 0
                    Else
                        txtResults.Text = "FindServers: " & Str$(numsrvrs) & " servers found"
                    End If
                    txtResults.Text = txtResults.Text & NewLine & "Select a server and press Create Link"
                    Exit For
                End If
                ErrorCode = findVXIserver(i, server)
                If ErrorCode = -1 Then
                    txtError.Text = "Find Server Fetch Error" & Str$(ErrorCode) & " - Call Pat"
                    txtError.Visible = True
                    Call Beep()
                End If
            Next i
        End If
        ' Link is enabled whatever the search returned, so the user can still try the preloaded
        ' DefaultIP.
        cmdLink.Enabled = True

    End Sub
    Private Sub cmdLdFlash_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLdFlash.Click
#If Not UNDER_CE Then

        Dim i As Short, Mesg As Object
        Dim Mesgstr As String
        ' Cancel leaves before anything on the device is touched.
        Mesg = MsgBox(("This process will replace all 4872 program files.  Any interruption or power failure during the process may damage your unit"), MsgBoxStyle.OkCancel, "WARNING!")
        If Mesg = MsgBoxResult.Cancel Then Exit Sub
        txtResults.Text = "Warning - Do not Exit this program until told to do so"
        Call txtResults.Refresh()
        Call Beep()
        ' Cleared so that only a complete LdFlash can move it to 2.
        UpdateState = 0
        LdFlash()


        If UpdateState <> 2 Then Exit Sub
        ' Commits and reboots the unit. cmdReboot_Click zeroes both handles and disconnects, so
        ' the unit must be found and relinked before anything else is sent.
        cmdReboot_Click()
        txtResults.Text = "Flash Loaded - Rebooting now"
        txtResults.Text = txtResults.Text & NewLine & "Waiting for unit to reboot"
        Call txtResults.Refresh()
        Tdelay(3)
        ' Up to 20 searches. FindSrvrs empties the combo text and selects an entry only when
        ' exactly one server answers, so the loop ends only on a single found server. With one
        ' server FindSrvrs does not rewrite ErrorCode, so it still holds the reboot call's result.
        For i = 1 To 20
            FindSrvrs()
            If ErrorCode = 0 And combSrvrs.Text <> "" Then Exit For
            txtResults.Text = "Flash Loaded - Rebooting now"
            txtResults.Text = txtResults.Text & NewLine & "Waiting for unit to reboot " & Str$(i)
            Call txtResults.Refresh()
        Next i
        ' A For loop that runs to the end leaves i at 21, so i > 20 means no search found exactly
        ' one server.
        If i > 20 Then
            txtResults.Text = txtResults.Text & NewLine & "Unable to Find the UUT" & Str$(i)
            Mesg = MsgBox(txtResults.Text, MsgBoxStyle.OkCancel, "ERROR!")
            Exit Sub
        End If
        Tdelay(2)
        Mesgstr = txtResults.Text
        txtResults.Text = Mesgstr & NewLine & "Server found - relinking"
        Call txtResults.Refresh()
        ' Up to 10 relink attempts about half a second apart; a nonzero budlink means create_link
        ' succeeded and jumps past the failure check.
        For i = 1 To 10
            Relink()
            If budlink <> 0 Then GoTo relink2
            txtResults.Text = Mesgstr & NewLine & "Server found - relinking " & Str$(i)
            Call txtResults.Refresh()
            Tdelay(0.5)
        Next i
        ' A loop that runs out leaves i at 11. A success, even on the 10th try, jumps with GoTo
        ' and never reaches this test.
        If i >= 10 Then
            txtResults.Text = txtResults.Text & NewLine & "Unable to relink with the UUT" & Str$(i)
            Mesg = MsgBox(txtResults.Text, MsgBoxStyle.OkCancel, "ERROR!")
            Exit Sub
        End If
relink2:
        txtResults.Text = txtResults.Text & NewLine & "UUT relinked - Updating revisions" & Str$(i)
        Call txtResults.Refresh()
        Tdelay(1)
        ' cmdWrtRev writes revision, MAC and serial and sets UpdateState to 3 only if every step
        ' succeeds.
        cmdWrtRev()
        If UpdateState <> 3 Then Exit Sub
        ' The second reboot stores the revision data written by cmdWrtRev.
        cmdReboot_Click()
        txtResults.Text = "Revision updated - Rebooting now"
        txtResults.Text = txtResults.Text & NewLine & "Waiting for unit to reboot"
        Call txtResults.Refresh()
        Tdelay(3)
        ' Same search loop as after the first reboot, with the same exit rule.
        For i = 1 To 20
            FindSrvrs()
            If ErrorCode = 0 And combSrvrs.Text <> "" Then Exit For
            txtResults.Text = "Revision updated - Rebooting now"
            txtResults.Text = txtResults.Text & NewLine & "Waiting for unit to reboot " & Str$(i)
            Call txtResults.Refresh()
        Next i
        If i > 20 Then
            txtResults.Text = txtResults.Text & NewLine & "Unable to Find the UUT" & Str$(i)
            Mesg = MsgBox(txtResults.Text, MsgBoxStyle.OkCancel, "ERROR!")
            Exit Sub
        End If
        Tdelay(2)
        Mesgstr = txtResults.Text
        txtResults.Text = Mesgstr & NewLine & "Server found - relinking"
        Call txtResults.Refresh()
        ' Same relink loop as before, ending at relink3 on success.
        For i = 1 To 10
            txtResults.Text = Mesgstr & NewLine & "Server found - relinking"
            Call txtResults.Refresh()
            Relink()
            If budlink <> 0 Then GoTo relink3
            txtResults.Text = Mesgstr & NewLine & "Server found - relinking " & Str$(i)
            Call txtResults.Refresh()
            Tdelay(0.5)
        Next i
        If i >= 10 Then
            txtResults.Text = txtResults.Text & NewLine & "Unable to relink with the UUT" & Str$(i)
            Mesg = MsgBox(txtResults.Text, MsgBoxStyle.OkCancel, "ERROR!")
            Exit Sub
        End If
relink3:
        txtResults.Text = txtResults.Text & NewLine & "UUT relinked - Checking IDN msg" & Str$(i)
        Call txtResults.Refresh()
        Tdelay(1)
        ' * Read ID string"
        Instring = Spaces100
        ' Final check: the ID string read now must equal NewIDN from cmdWrtRev, and the MAC must
        ' equal macaddr from the first link.
        ErrorCode = idnReply(Instring)
        If ErrorCode <> 0 Then
            txtError.Text = "Read ID string error" & Str$(ErrorCode) & " - Retry or Relink"
            txtError.Visible = True
            Beep()
        Else
            ' The reply is NUL-terminated inside the padded buffer. Example: "a,b,c" followed by
            ' NUL gives InStr = 6 and Substring(0, 5) = "a,b,c".
            i = InStr(Instring, Chr(0))
            Instring = Instring.Substring(0, i - 1)
            If Instring <> NewIDN Then
                txtError.Text = "IDN String not correct"
                txtError.Visible = True
                Beep()
                txtResults.Text = "NewIDN$ = " & NewIDN
                txtResults.Text = txtResults.Text & NewLine & "Instring$= " & Instring
                Exit Sub
            End If
            txtSvrResp.Text = Instring
            ' A 15-space buffer, the same width used when macaddr was first read, so the two
            ' strings compare like for like.
            Mesgstr = "               "
            ErrorCode = mac_address(0, Mesgstr)
            If Mesgstr <> macaddr Then
                txtError.Text = "MAC Address not correct"
                txtError.Visible = True
                Beep()
                txtResults.Text = "macaddr$ = " & macaddr
                txtResults.Text = txtResults.Text & NewLine & "Instring$= " & Instring
                Exit Sub
            End If
            txtSvrResp.Text = txtSvrResp.Text & NewLine & "Mac Address = " & macaddr
            txtSvrResp.Refresh()
            txtResults.Text = "The unit has been reprogrammed and " & NewLine & "the IDN string has been updated and verified."
            txtResults.Text = txtResults.Text & NewLine & "You may now exit this program."
            userIDNFlg = 0
            Mesg = MsgBox(txtResults.Text, MsgBoxStyle.OkCancel, "Info")
        End If

#End If
    End Sub
    ''' <summary>
    ''' Closes any open links, requires the selected server to equal DefaultIP, opens a link with a
    ''' NUL-terminated name and reads the ID string. The comma-separated fields give the serial
    ''' number (index 3) and the firmware date code (index 4). On the first link with a new ID it
    ''' records OldIDN, reads the MAC and compares date codes to decide whether Program Flash is
    ''' enabled.
    ''' </summary>
    Private Sub cmdLink_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLink.Click

        Dim i, curfirm, sfirm As Object
        Dim mesg As Short
        txtError.Visible = False
        txtSvrResp.Text = ""
        If udlink Then
            destroy_link(udlink)
            udlink = 0
        End If
        If budlink Then
            destroy_link(budlink)
            budlink = 0
        End If
        disconnectEth488()
        server = combSrvrs.Text
        If server = "" Then
            txtError.Text = "No server selected - Select server and Retry"
            txtError.Visible = True
            Beep()
        ElseIf server <> DefaultIP Then
            mesg = MsgBox("Use LAN Reset button to reset IP adress to default IP before starting this update", 0, "Wrong IP address to start update process")
            Call Beep()
        Else
            server = server & Chr(0)
            ErrorCode = initEth488(server)
            ' A return of 1 from initEth488 is also taken as success.
            If ErrorCode = 1 Then ErrorCode = 0
            If ErrorCode <> 0 Then
                txtResults.Text = ""
                txtError.Text = "create_link error" & Str$(ErrorCode) & " - Retry"
                txtError.Visible = True
                Beep()
            Else
                txtResults.Text = "Link created to server " & server
                Instring = Spaces100
                ErrorCode = idnReply(Instring)
                If ErrorCode <> 0 Then
                    txtError.Text = "Read ID string error" & Str$(ErrorCode) & " - Retry or Relink"
                    txtError.Visible = True
                    Beep()
                Else
                    i = InStr(Instring, Chr(0))
                    Instring = Instring.Substring(0, i - 1)
                    txtSvrResp.Text = Instring
                    txtSvrResp.Refresh()
                    ' Example: reply "a,b,c,1234,517" gives SerNum = 1234 and curfirm = 517.
                    Dim SplString() As String = Instring.Split(",")
                    SerNum = SplString(3)
                    curfirm = Val(SplString(4))
                    ' Runs only while UpdateState is 0 and the ID differs from OldIDN. Later links
                    ' skip it, so macaddr keeps the value read before flashing, which cmdWrtRev
                    ' writes back and cmdLdFlash checks.
                    If UpdateState = 0 And OldIDN <> Instring Then
                        UpdateState = 1
                        OldIDN = Instring
                        ' A 15-space buffer for mac_address to write into.
                        macaddr = "               "
                        ErrorCode = mac_address(0, macaddr)
                        If ErrorCode <> 0 Then
                            txtError.Text = "Device MAC address read Error" & Str$(ErrorCode)
                            txtError.Visible = True
                            Beep()
                            txtResults.Text = "Unable to update unit without a MAC Address"
                            Exit Sub
                        End If
                        txtSvrResp.Text = txtSvrResp.Text & NewLine & "Mac Address = " & macaddr
                        txtSvrResp.Refresh()
                        '*** Starting a comparison of date codes on current, new FW
                        sfirm = Val(NewRelDate)
                        ' Val compares both date codes as numbers: a newer file enables Program
                        ' Flash, an equal one also enables it, and an older one leaves it
                        ' disabled.
                        If sfirm > curfirm Then
                            UpdateState = 1
                            txtResults.Text = "Current firmware needs updating"
                            txtResults.Text = txtResults.Text & NewLine & "Press Program Flash Button to update your unit"
                            cmdLdFlash.Enabled = True
                        ElseIf sfirm = curfirm Then
                            txtResults.Text = "Current firmware is already at date code " & Str(sfirm)
                            txtResults.Text = txtResults.Text & NewLine & "Press Exit to end this program"
                            cmdLdFlash.Enabled = True
                        Else ' sfirm < curfirm
                            txtResults.Text = "Current firmware is newer than date code " & Str(sfirm)
                            txtResults.Text = txtResults.Text & NewLine & "Press Exit to end this program"
                        End If
                        '*** End a comparison of date codes on current, new FW
                    End If
                End If

            End If

        End If
    End Sub

    Private Sub combInst_Change()
    End Sub

    Private Sub combSrvrs_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles combSrvrs.TextChanged
        cmdLink.Enabled = True
    End Sub

    Private Sub frm1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.DoubleClick

    End Sub


    ''' <summary>
    ''' Waits about delaytime seconds in 10 ms sleeps. The loop runs from 0 to time2 inclusive, so
    ''' 0.5 gives time2 = 50 and 51 sleeps, about 0.51 s. DoEvents lets the form repaint and handle
    ''' clicks during the wait, so other handlers can run in the middle of a sequence.
    ''' </summary>
    Private Sub Tdelay(ByRef delaytime As Object)
        Dim time2 As Integer, i As Integer
        time2 = delaytime * 100
        For i = 0 To time2
            Thread.Sleep(10)
            Application.DoEvents()
        Next i
    End Sub

    ''' <summary>
    ''' The first press while the config flag is 1 only warns and sets it to 2; the next press falls
    ''' through and exits without a reboot. End stops the process after the links are closed and
    ''' Ethernet is disconnected.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        '*** Saved changes and control
        Dim Mesg As Object
        If _configChangedFlag = 1 Then
            Beep()
            txtResults.Text = "UUT Configuration changed.  Press REBOOT to save changes"
            txtResults.Text = txtResults.Text & NewLine & "Press EXIT again to exit without saving changes"
            Call txtResults.Refresh()
            _configChangedFlag = 2
        Else
            txtError.Visible = False
            If Lockstate = 1 Then
                CmdStr = "CAL:LOCK 1"
                Call Tout(budlink, CmdStr)
                CmdStr = "*SAV 0"
                Call Tout(budlink, CmdStr)
            End If
            If udlink Then
                destroy_link(udlink)
                udlink = 0
                If Mesg IsNot Nothing Then Mesg.Visible = False
            End If
            If budlink Then
                destroy_link(budlink)
                budlink = 0
            End If
            disconnectEth488()
            End
        End If
    End Sub

    ''' <summary>
    ''' Opens the compiled help file by a relative name, so it is looked up from the working
    ''' directory, with the form's window handle as owner.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        Dim ret As Integer
        Dim hndParentwin As Integer
        hndParentwin = Me.Handle.ToInt32
        Dim helpFile As String
        helpFile = "4872_Update_Help.chm"
        ret = HtmlHelp(hndParentwin, helpFile, HH_DISPLAY_TOPIC, 0)
    End Sub

    ''' <summary>
    ''' Spaces100 and NewLine must be set here before any handler uses them. Link and Program Flash
    ''' start disabled, and DefaultIP is preloaded as the only server choice.
    ''' </summary>
    Private Sub frm1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim RevDate As String
        RevDate = "Revised 04-06-2020"
        HTMLFiles(0) = "404.html"
        HTMLFiles(1) = "501.html"
        HTMLFiles(2) = "index.html"
        HTMLFiles(3) = "config.html"
        HTMLFiles(4) = "confirm.html"
        HTMLFiles(5) = "reboot.html"
        HTMLFiles(6) = "Contoso-Logo.gif"
        ' Count of names placed in slots 0 to 6; UploadHtmlPages relies on it to stop joining
        ' names.
        HFileCnt = 7
        OldIDN = ""
        SNstring = ""
        cmdLink.Enabled = False
        cmdLdFlash.Enabled = False
        cmdExit.Enabled = True
        lblLinkErr.Visible = False
        Spaces100 = Space(100)
        NewLine = Chr(13) & Chr(10)
        txtModel.Text = ("Firmware Update for Contoso Model ") & Str(CDbl(MODEL))
        txtRev.Text = RevDate
        txtError.Text = ""
        txtResults.Text = ""
        UpdateState = 0
        txtResults.Enabled = True
        txtError.Enabled = False
        combSrvrs.Items.Insert(0, DefaultIP)
    End Sub
    Private Sub txtAddr_Change()
        Dim mesg As Object
        mesg.Enabled = True
    End Sub

    ''' <summary>
    ''' Keep-alive poll. When no message went out since the last tick it locks and unlocks udlink,
    ''' or else queries bus status on budlink. Clearing MsgSentFlg afterwards means one quiet tick
    ''' in between is enough to trigger the next poll.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer2.Tick
        Dim statbyte As Integer
        If MsgSentFlg = 0 Then
            If udlink Then
                ErrorCode = device_lock(udlink, 1, 3000)
                If ErrorCode = 0 Then ErrorCode = device_unlock(udlink)
            ElseIf budlink Then
                ErrorCode = queryBusStatus(budlink, 1, statbyte)
            End If
        End If
        MsgSentFlg = 0

    End Sub
    ''' <summary>
    ''' Sends Outstring with a line feed appended. When the command contains "?", it reads the reply
    ''' into Instring through a 100-character buffer, trims trailing spaces and cuts at the first
    ''' line feed. MsgSentFlg is set so Timer2 skips its next poll.
    ''' </summary>
    Private Sub Tout(ByRef link As Integer, ByRef Outstring As String)

        Dim wrtout As String
        Dim wrtflags, ReadFlags As Integer
        Dim ReadLen As Integer
        txtError.Visible = False
        wrtout = Outstring & Chr(10)             'add a line feed to the string
        wrtflags = 8
        ErrorCode = device_write(link, wrtflags, wrtout)
        If ErrorCode <> 0 Then
            txtError.Text = "device Write Error" & Str(ErrorCode)
            txtError.Visible = True
            Beep()
        Else
            txtError.Visible = False
            MsgSentFlg = 1
            If InStr(Outstring, "?") Then
                ReadFlags = 128
                Instring = Spaces100
                ReadLen = Len(Instring)
                ErrorCode = device_read(link, ReadFlags, Instring, ReadLen, LineFeed)
                If ErrorCode <> 0 Then
                    txtError.Text = "Device Read Error" & Str(ErrorCode)
                    txtError.Visible = True
                    Beep()
                    Exit Sub
                End If
                MsgSentFlg = 1
                Instring = RTrim(Instring)
                Dim Sptr As Short
                Sptr = InStr(Instring, vbLf)
                If Sptr Then
                    Instring = Instring.Substring(0, Sptr - 1)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes three images in order, each only after the one before succeeds: BootFile with -1,
    ''' NewRelFile with 100, then a blank image with 101. UpdateState becomes 2 only after the third
    ''' write, which is what cmdLdFlash needs to continue.
    ''' </summary>
    Private Sub LdFlash()
        txtResults.Text = "Programming Boot Sector"
        Call txtResults.Refresh()
        Dim BinFile As String
        Dim mesg As Object

        BinFile = BootFile
        ErrorCode = flash_file(-1, BinFile)
        If ErrorCode <> 0 Then
            txtError.Text = "Boot Block Program Error" & Str(ErrorCode) & " File missing or not found"
            txtError.Visible = True
            Call Beep()
            mesg = MsgBox(txtError.Text, MsgBoxStyle.OkCancel, "ERROR!")
        Else
            txtResults.Text = "Programming Factory Code Sector with revision 00.03"
            Call txtResults.Refresh()
            BinFile = NewRelFile
            ErrorCode = flash_file(100, BinFile)
            If ErrorCode <> 0 Then
                txtError.Text = "Program space 0 Program Error" & Str(ErrorCode) & ".  M4872Rel03.bin file missing or not found"
                txtError.Visible = True
                Call Beep()
                mesg = MsgBox(txtError.Text, MsgBoxStyle.OkCancel, "ERROR!")
            Else
                mesg = MsgBox("Program space 0 successfully programmed with binary immage  M4872Rel03.bin", MsgBoxStyle.OkCancel, "Info")
                txtResults.Text = "Clearing User Program Sector."
                Call txtResults.Refresh()
                BinFile = "M8065Blank.bin"
                ErrorCode = flash_file(101, BinFile)
                If ErrorCode <> 0 Then
                    txtError.Text = "Program space 1 Program Error" & Str(ErrorCode)
                    txtError.Visible = True
                    Call Beep()
                    mesg = MsgBox(txtError.Text, MsgBoxStyle.OkCancel, "ERROR!")
                Else
                    txtResults.Text = txtResults.Text & NewLine & "UUT firmware sucessfully updated."
                    Call txtResults.Refresh()
                    Tdelay(1)
                    UpdateState = 2
                    mesg = MsgBox(txtResults.Text, MsgBoxStyle.OkCancel, "Info")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores factory settings and sets the config flag to 1, so Exit warns until a reboot
    ''' commits the change.
    ''' </summary>
    Sub SetDef()
        txtError.Visible = False
        ErrorCode = reload_factory()
        If ErrorCode <> 0 Then
            txtError.Text = "Device failed to restore factory settings, Error" & Str(ErrorCode)
            txtError.Visible = True
            Call Beep()
        Else
            txtResults.Text = "Device sucesfuly reset to factory settings"
            _configChangedFlag = 1
        End If
    End Sub
    ''' <summary>
    ''' Joins the HTML file names with colons and a closing NUL and sends them to flash_websvc. On
    ''' success it sets UpdateState to 2 and reboots through cmdReboot_Click.
    ''' </summary>
    Sub UploadHtmlPages()
        Dim cmdHTML As Object, i As Object, hstr As String
        txtResults.Text = "UUT Firmware sucessfully programmed - starting HTML file load."
        txtResults.Refresh()
        Tdelay(1)
        txtResults.Text = "Loading factory HTML pages into flash."
        txtResults.Refresh()
        hstr = ""
        ' With HFileCnt = 7, i runs 0 to 6, appending a name and a colon each time except at i =
        ' 6, which exits before the colon. The result is seven names with no trailing colon.
        For i = 0 To HFileCnt
            hstr = hstr & HTMLFiles(i)
            If i = HFileCnt - 1 Then Exit For
            hstr = hstr + ":"
        Next
        hstr = hstr & Chr(0)
        ErrorCode = flash_websvc(hstr)
        If ErrorCode <> 0 Then
            txtResults.Text = ""
            txtError.Text = "Webservice flash save error" & Str(ErrorCode) & " - Retry."
            txtError.Visible = True
            Beep()
            If cmdHTML IsNot Nothing Then cmdHTML.Enabled = False
        Else
            txtResults.Text = "Factory HTML pages sucessfully loaded into flash."
            txtResults.Refresh()
            Tdelay(1)
            UpdateState = 2
            txtResults.Text = txtResults.Text & NewLine & "UUT firmware sucessfully updated."
            Tdelay(1)
            cmdReboot_Click()
        End If
    End Sub
    ''' <summary>
    ''' Commits the configuration first and reboots only if that succeeds. After a successful reboot
    ''' it disconnects, zeroes both handles without destroy_link, clears the config flag and
    ''' disables Link and Program Flash until the unit is found again.
    ''' </summary>
    Public Sub cmdReboot_Click()
        txtError.Visible = False
        ErrorCode = commit_config()
        If ErrorCode <> 0 Then
            txtError.Text = "Device failed to save changes, Error" & Str(ErrorCode)
            txtError.Visible = True
            Call Beep()
        Else
            txtResults.Text = "Changes saved"
            Call txtResults.Refresh()
            ErrorCode = reboot()
            If ErrorCode <> 0 Then
                txtError.Text = "Device failed to reboot, Error" & Str(ErrorCode)
                txtError.Visible = True
                Call Beep()
            Else
                txtResults.Text = "Changes saved" & NewLine & "Please wait while UUT reboots"
                txtResults.Text = txtResults.Text & NewLine & "You will have to Find and relink to the UUT when the UUT RDY LED is on"
                Call txtResults.Refresh()
                disconnectEth488()
                _configChangedFlag = 0
                cmdLink.Enabled = False
                cmdLdFlash.Enabled = False
                cmdExit.Enabled = True
                txtSvrResp.Text = ""
                Call txtSvrResp.Refresh()
                udlink = 0
                budlink = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes any links, waits half a second on each side of disconnectEth488, then requires
    ''' DefaultIP and calls create_link. pad and sad are never assigned, so they pass 0. On success
    ''' the new handle goes to budlink, which the relink loops in cmdLdFlash test.
    ''' </summary>
    Public Sub Relink()
        Dim serv As String
        Dim pad, sad As Short
        Dim mesg As Object
        Dim ld As Object
        txtError.Visible = False
        txtSvrResp.Text = ""
        If udlink Then          'Destroys the device's VXI-11 link - if it exists
            destroy_link(udlink)
            If ld IsNot Nothing Then ld.Visible = False
            udlink = 0
        End If
        If budlink Then         'Destroys the device's VXI-11 link - if it exists
            destroy_link(budlink)
            budlink = 0
        End If
        Tdelay(0.5)
        disconnectEth488()
        Tdelay(0.5)
        serv = combSrvrs.Text                   'Get selected servers name (IPaddress)
        If serv = "" Then                   'Warns and stops if no linkcommand pressed
            txtError.Text = "No server IP in combSrvrs.text"
            txtError.Visible = True
            Call Beep()
        ElseIf serv <> DefaultIP Then
            mesg = MsgBox("Use LAN Reset button to reset IP adress to default IP before starting this update", 0, "Wrong IP address to start update process")
            Call Beep()
        Else                                    'Else links to server
            ErrorCode = create_link(serv, pad, sad, 0, LinknumI)
            If ErrorCode <> 0 Then                         'Warns and stops if  error
                txtError.Text = "Create link to inst0 error" & Str(ErrorCode) & " - Retry"
                txtError.Visible = True
                Call Beep()
            Else
                txtResults.Text = "Link created to inst0"
                ' Marks traffic so Timer2 does not poll right after the link is made.
                MsgSentFlg = 1
                budlink = LinknumI
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same search as cmdFindSrvrs without the status text. It empties the combo text first, so an
    ''' empty Text afterwards means no single server was selected; cmdLdFlash polls on that.
    ''' </summary>
    Public Sub FindSrvrs()
        Dim i As Object, numsrvrs As Short

        txtError.Visible = False
        Call txtError.Refresh()
        txtSvrResp.Text = ""
        Call txtSvrResp.Refresh()
        combSrvrs.Text = ""
        combSrvrs.Items.Clear()
        server = Spaces100
        numsrvrs = findVXIserver(0, server)
        If numsrvrs = -1 Then
            txtError.Text = "Find Server Error" & Str$(ErrorCode) & " - Retry"
            txtError.Visible = True
            Beep()
        ElseIf numsrvrs = 0 Then
            txtError.Text = "No Servers found"
            txtError.Visible = True
            Call Beep()
        Else
            For i = 1 To numsrvrs                       'Cycles thru and puts server names in combobox
                combSrvrs.Items.Insert((i - 1), server)
                If i = numsrvrs Then
                    If numsrvrs = 1 Then combSrvrs.SelectedIndex = 0
                    Exit For
                End If
                ErrorCode = findVXIserver(i, server)
                If ErrorCode = -1 Then
                    txtError.Text = "Find Server Fetch Error" & Str$(ErrorCode) & " - Call Pat"
                    txtError.Visible = True
                    Call Beep()
                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Reads the 7-character revision string, swaps in part of NewRevNum, and writes it back. It
    ''' then writes the MAC saved at the first link and SerNum, and reads the ID string back into
    ''' NewIDN for the final check in cmdLdFlash.
    ''' </summary>
    Private Sub cmdWrtRev()
        Dim i As Object, NewRev As String
        txtResults.Text = "Updating Revision level"
        Call txtResults.Refresh()
        Tdelay(1)
        CurRev = "       "                   'Read Rev string (CurRev$) from device
        ErrorCode = fw_revision(0, CurRev)
        MsgSentFlg = 1
        If ErrorCode <> 0 Then
            txtError.Text = "FW_Revision failed read, Error" & Str(ErrorCode) & " - Retry"
            txtError.Visible = True
            Call Beep()
        Else
            ' Drops the first two characters of CurRev and appends characters 3 to 5 of NewRevNum.
            ' Example: CurRev "abcdefg" and NewRevNum "xy123z" give "cdefg123".
            NewRev = CurRev.Substring(2) & Mid$(NewRevNum, 3, 3) 'Substitute new revision string in base string
            NewRev = NewRev & Chr(0)                         'Add <NUL> terminator
            ErrorCode = fw_revision(1, NewRev)                                          'Write new revision string to device
            If ErrorCode <> 0 Then
                txtError.Text = "Device revision write Error" & Str(ErrorCode)
                txtError.Visible = True
                Beep()
            Else
                txtResults.Text = "Revision " & NewRev & " sucessfully written to UUT"
                ' macaddr still holds the value read on the first link, since later links skip
                ' that read.
                ErrorCode = mac_address(1, macaddr)                                          'Write new mac number to device
                If ErrorCode <> 0 Then
                    txtError.Text = "Device mac number write Error" & Str(ErrorCode)
                    txtError.Visible = True
                    Beep()
                Else
                    ' SerNum came from field 3 of the ID string on the first link.
                    ErrorCode = serial_number(1, CStr(SerNum))
                    If ErrorCode <> 0 Then
                        txtError.Text = "Device serial number write Error" & Str(ErrorCode)
                        txtError.Visible = True
                        Beep()
                    Else
                        Instring = Spaces100
                        ErrorCode = idnReply(Instring)                             'Reads the new ID reply string from device
                        If ErrorCode <> 0 Then
                            txtError.Text = "Read ID string error" & Str(ErrorCode) & " - Retry or Relink"
                            txtError.Visible = True
                            Beep()
                        Else
                            ' Cuts the reply at its NUL terminator, as in cmdLink_Click.
                            i = InStr(Instring, Chr(0))                        'Deletes the trailing NUL
                            Instring = Instring.Substring(0, i - 1)
                            txtSvrResp.Text = Instring
                            NewIDN = Instring
                            _configChangedFlag = 1
                            MsgSentFlg = 1
                            ' Reached only when the revision, MAC and serial writes and the ID
                            ' string read all succeed. cmdLdFlash stops unless it sees 3.
                            UpdateState = 3
                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Class
