' A form for switching Windows services on and off through check boxes and radio buttons. On load
' it collects each item in ServiceHelper.items whose text is in ServiceHelper.systemservice,
' storing the name and its Services registry path at matching positions in two lists. It then
' calls detectall, which fills the boxes from integer values read through Reg. Butgeneral and
' Butdf rewrite the Start value of every collected service from two different sets of lists and
' then refresh the boxes. Butok writes the state of each enabled box back through Reg as a
' Boolean.
Imports Microsoft.Win32
Public Class Optimize

    Private servicenames As New List(Of String)
    Private key As New List(Of String)
    
    Private Sub Optimize_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Disposes the form as soon as it closes, releasing its controls.
        Dispose()
    End Sub
    Private Sub Optimize_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        For Each item As ListViewItem In ServiceHelper.items
            If ServiceHelper.exist(ServiceHelper.systemservice, item.Text) Then
                servicenames.Add(item.Text)
                ' SubItems(5) of the list item gives the subkey name, and Registry.SetValue needs
                ' the full HKEY_LOCAL_MACHINE path.
                key.Add("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\" + item.SubItems(5).Text)
            End If
        Next

        detectall()

        ' Text is replaced only for languages other than Vietnamese; otherwise the designer text
        ' stays.
        If ServiceHelper.language <> "Việt Nam" Then
            loadlanguage()
        End If

    End Sub
    Public Sub loadlanguage()
        ' Element i receives Main.opt(i), so this order must match Main.opt exactly; there are 27
        ' entries. The array is typed Object, so the .text assignment below is late-bound.
        Dim contrl() As Object = {Lb, Butgeneral, CB1user, GBnetwork, RB1, RB2, RB3, _
                                   CBWZCSVC, CBSSDPSRV, CBwuauserv, _
                                   CBSharedAccess, CBRDSessMgr, CBRemoteRegistry, _
                                   CBERSvc, CBW32Time, CBAudioSrv, _
                                   CBSpooler, CBehRecvr, CBhelpsvc, CBwscsvc, _
                                   CBThemes, CBSchedule, CBsrservice, _
                                   CBCiSvc, CBProtectedStorage, Butok, Butdf}

        For i = 0 To contrl.Length - 1
            ' Replacing {ENTER} with ServiceHelper.NewLine lets a translated string contain line
            ' breaks.
            contrl(i).text = Main.opt(i).Replace("{ENTER}", ServiceHelper.NewLine)
        Next

    End Sub
    Private Sub Butgeneral_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Butgeneral.Click

        'set lai tat ca service vua 
        For I = 0 To servicenames.Count - 1
            ' Start values 2, 3 and 4 are the Windows service start types automatic, manual and
            ' disabled. The first list that contains the name wins, and a service found in none of
            ' them keeps its current value.
            If ServiceHelper.exist(ServiceHelper.auto, servicenames(I)) Then
                Registry.SetValue(key(I), "Start", 2)
            ElseIf ServiceHelper.exist(ServiceHelper.manual, servicenames(I)) Then
                Registry.SetValue(key(I), "Start", 3)
            ElseIf ServiceHelper.exist(ServiceHelper.disable, servicenames(I)) Then
                Registry.SetValue(key(I), "Start", 4)
            End If
        Next
        ' Refresh the boxes so they show the Start values just written.
        detectall()
    End Sub
    ''' <summary>
    ''' Same as Butgeneral_Click, but it uses the autodf, manualdf and disabledf lists.
    ''' </summary>
    Private Sub Butdf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Butdf.Click
        'set lai tat ca service vua 
        For I = 0 To servicenames.Count - 1
            If ServiceHelper.exist(ServiceHelper.autodf, servicenames(I)) Then
                Registry.SetValue(key(I), "Start", 2)
            ElseIf ServiceHelper.exist(ServiceHelper.manualdf, servicenames(I)) Then
                Registry.SetValue(key(I), "Start", 3)
            ElseIf ServiceHelper.exist(ServiceHelper.disabledf, servicenames(I)) Then
                Registry.SetValue(key(I), "Start", 4)
            End If
        Next
        detectall()
    End Sub
    Sub detectall()

        detect(CBwscsvc, Reg.wscsvc)
        detect(CBCiSvc, Reg.CiSvc)
        detect(CBhelpsvc, Reg.helpsvc)
        detect(CBehRecvr, Reg.ehRecvr)
        detect(CBThemes, Reg.Themes)
        detect(CBSchedule, Reg.Schedule)
        detect(CBsrservice, Reg.srservice)
        detect(CBRemoteRegistry, Reg.RemoteRegistry)
        detect(CBSpooler, Reg.Spooler)
        detect(CBAudioSrv, Reg.AudioSrv)
        detect(CBSSDPSRV, Reg.SSDPSRV)
        detect(CBW32Time, Reg.W32Time)
        detect(CBERSvc, Reg.ERSvc)
        detect(CBWZCSVC, Reg.WZCSVC)
        detect(CBSharedAccess, Reg.SharedAccess)
        detect(CBwuauserv, Reg.wuauserv)
        detect(CBRDSessMgr, Reg.RDSessMgr)
        detect(CBProtectedStorage, Reg.ProtectedStorage)

        ' CB1user stands for two services at once. If both values are 4 the box is checked, if
        ' neither is it is unchecked, and a mix gives Indeterminate. For example, 4 and 3 gives
        ' Indeterminate.
        Dim usauto As Boolean = Reg.FastUserSwitchingCompatibility = 4
        Dim secauto As Boolean = Reg.seclogon = 4
        If usauto And secauto Then
            CB1user.Checked = True
        ElseIf Not usauto And Not secauto Then
            CB1user.Checked = False
        Else
            CB1user.CheckState = CheckState.Indeterminate
        End If
    End Sub
    ''' <summary>
    ''' A value of -1 disables the box, and Butok_Click then skips that service. A value of 4 checks
    ''' the box.
    ''' </summary>
    Sub detect(ByVal CB As CheckBox, ByVal value As Integer)
        CB.Enabled = value > -1 'Neu key ko ton tai tik to mo , va auto , de bat service ko dau , 
        ' Values 2 and 3 both leave the box unchecked; only 4 checks it.
        CB.Checked = value = 4 'DIsable thi dau tik la man
    End Sub

    Private Sub Butok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Butok.Click

        'neu checked = true nghiax la bat len
        If CBWZCSVC.Enabled Then Reg.WZCSVC = CBWZCSVC.Checked
        If CBSSDPSRV.Enabled Then Reg.SSDPSRV = CBSSDPSRV.Checked
        If CBwuauserv.Enabled Then Reg.wuauserv = CBwuauserv.Checked
        If CBSharedAccess.Enabled Then Reg.SharedAccess = CBSharedAccess.Checked
        If CBRDSessMgr.Enabled Then Reg.RDSessMgr = CBRDSessMgr.Checked
        If CBRemoteRegistry.Enabled Then Reg.RemoteRegistry = CBRemoteRegistry.Checked
        If CBERSvc.Enabled Then Reg.ERSvc = CBERSvc.Checked
        If CBW32Time.Enabled Then Reg.W32Time = CBW32Time.Checked
        If CBAudioSrv.Enabled Then Reg.AudioSrv = CBAudioSrv.Checked
        If CBSpooler.Enabled Then Reg.Spooler = CBSpooler.Checked
        ' The ehRecvr box drives both ehRecvr and ehSched.
        If CBehRecvr.Enabled Then
            Reg.ehRecvr = CBehRecvr.Checked
            Reg.ehSched = CBehRecvr.Checked
        End If
        If CBCiSvc.Enabled Then Reg.CiSvc = CBCiSvc.Checked
        If CBhelpsvc.Enabled Then Reg.helpsvc = CBhelpsvc.Checked
        If CBwscsvc.Enabled Then Reg.wscsvc = CBwscsvc.Checked
        If CBThemes.Enabled Then Reg.Themes = CBThemes.Checked
        If CBSchedule.Enabled Then Reg.Schedule = CBSchedule.Checked
        If CBsrservice.Enabled Then Reg.srservice = CBsrservice.Checked
        If CBProtectedStorage.Enabled Then Reg.ProtectedStorage = CBProtectedStorage.Checked

        'luu ý ngược 
        If RB3.Checked Then
            ' With RB3 every network service in this block is set to True and with RB2 to False;
            ' if neither is checked, these services are left untouched.
            Reg.Browser = True
            Reg.Dhcp = True
            Reg.Dnscache = True
            Reg.PolicyAgent = True
            Reg.lanmanserver = True
            Reg.LmHosts = True
            Reg.WebClient = True
            Reg.lanmanworkstation = True
            Reg.ALG = True
            Reg.BITS = True
            Reg.Netlogon = True
            Reg.mnmsrvc = True
            Reg.Netman = True
            Reg.Nla = True
            Reg.xmlprov = True
            'tin hieu
            Reg.RasAuto = True
            Reg.RasMan = True
            Reg.TapiSrv = True
            'ko thay , ko can nen de mac dinh
            Reg.TlntSvr = True
        ElseIf RB2.Checked Then
            Reg.Browser = False
            Reg.Dhcp = False
            Reg.Dnscache = False
            Reg.PolicyAgent = False
            Reg.lanmanserver = False
            Reg.LmHosts = False
            Reg.WebClient = False
            Reg.lanmanworkstation = False
            Reg.ALG = False
            Reg.BITS = False
            Reg.Netlogon = False
            Reg.mnmsrvc = False
            Reg.Netman = False
            Reg.Nla = False
            Reg.xmlprov = False
            'tin hieu
            Reg.RasAuto = False
            Reg.RasMan = False
            Reg.TapiSrv = False
            'ko thay , ko can nen de mac dinh
            Reg.TlntSvr = False
        End If
        If CB1user.Enabled Then
            ' CheckBox.Checked is also True when the state is Indeterminate, so pressing OK on a
            ' mixed CB1user writes True to both services.
            Reg.FastUserSwitchingCompatibility = CB1user.Checked
            Reg.seclogon = CB1user.Checked
        End If
    End Sub
    Private Sub Optimize_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Two blue separator lines, at y 90 and y 460, running from x 20 to x 680.
        e.Graphics.DrawLine(Pens.Blue, 20, 90, 680, 90)
        e.Graphics.DrawLine(Pens.Blue, 20, 460, 680, 460)
    End Sub
End Class
