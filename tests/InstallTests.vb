Imports System.Windows.Forms

''' <summary>003: Setup.exe from the setup folder, its forms driven as a user would.</summary>
Public Class InstallTests
    Implements IDisposable
    ''' <summary>
    ''' The folder setup unpacks into, under the data folder.
    ''' </summary>
    Private Shared ReadOnly AppDir As String = Path.Combine(DataDir, "App")
    Private Shared ReadOnly Complete As String = "https://www.vendor.example/kaminfeuer/v5_installation_complete.php"

    ''' <summary>
    ''' xUnit makes a new instance per test, so each test starts from a cleared home folder and
    ''' registry.
    ''' </summary>
    Public Sub New()
        Clean()
    End Sub

    ''' <summary>
    ''' A setup a test left open would otherwise keep its domain and thread into the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Wizard.StopAll()
    End Sub

    ''' <summary>Starts a fresh install and chooses the language on Form2.</summary>
    Private Shared Function Choose(english As Boolean, Optional folder As String = Nothing, Optional culture As String = "de-DE") As Wizard
        ' The culture is set on Setup's thread, so setup sees de-DE unless a test asks otherwise.
        Dim w = Wizard.Start(If(folder, SetupDir), culture)
        ' For a US culture, the region notice comes before the language form and is answered OK
        ' here.
        If culture.EndsWith("US") Then Assert.StartsWith("This application is not available in the USA and Canada.", w.Answer(DialogResult.OK))
        w.WaitFor("Form2")
        ' Button2 chooses English and Button1 German, matching how Form2 sets lang.
        w.Click("Form2", If(english, "Button2", "Button1"))
        Return w
    End Function

    ''' <summary>Takes a fresh install from the language choice to the finish page.</summary>
    Private Shared Function Install(Optional english As Boolean = True, Optional culture As String = "de-DE") As Wizard
        Dim w = Choose(english, culture:=culture)
        ' Step0, Step1 and CheckBox2 are waited on until visible, which marks each page.
        w.WaitFor("Form1", "Step0")
        w.Click("Form1", "Button2")
        w.WaitFor("Form1", "Step1")
        ' Without CheckBox1 checked, the licence page does not let setup go on.
        w.SetValue("Form1", "CheckBox1", "Checked", True)
        w.Click("Form1", "Button2")
        w.WaitFor("Form1", "CheckBox2")
        Return w
    End Function

    ''' <summary>Finish, without the screen-saver hand-off and without starting the program.</summary>
    Private Shared Sub Finish(w As Wizard)
        w.SetValue("Form1", "CheckBox2", "Checked", False)
        w.SetValue("Form1", "CheckBox3", "Checked", False)
        w.Click("Form1", "Button2")
        ' The wizard's end is the end of the program thread, with at most 30 seconds allowed.
        w.WaitForEnd()
    End Sub

    <Fact>
    Sub FreshInstallUnpacksThePackageAndFinishes()
        Dim w = Choose(english:=True)
        w.WaitFor("Form1", "Label10", "Text", "Welcome to ""Kaminfeuer Comprehensive Edition 5"" Setup.")
        w.Click("Form1", "Button2")
        w.WaitFor("Form1", "Step1")
        Assert.StartsWith("Placeholder licence agreement (English).", CStr(w.GetValue("Form1", "RichTextBox1", "Text")))
        w.SetValue("Form1", "CheckBox1", "Checked", True)
        w.Click("Form1", "Button2")
        ' Button2 reads Finish only once unpacking is done, so the checks below see every file.
        w.WaitFor("Form1", "Button2", "Text", "Finish")
        For Each entry In Directory.GetFiles(Path.Combine(Root, "out", "package"))
            Dim name = Path.GetFileName(entry)
            ' Of the package files, only the environment file goes to Environments. The rest land
            ' in App byte for byte.
            Dim target = If(name = "Dark.Kaminfeuer5", Path.Combine(DataDir, "Environments", name), Path.Combine(AppDir, name))
            Assert.Equal(File.ReadAllBytes(entry), File.ReadAllBytes(target))
        Next
        ' These three files are not in the package folder, yet must exist in App after the
        ' install.
        For Each name In {"Kaminfeuer5.pa", "Kaminfeuer5.additional", "SetupA.exe"}
            Assert.True(File.Exists(Path.Combine(AppDir, name)), name)
        Next
        Assert.Equal({"5.4.0.2", "EN", "1"}, {Setting("Boot", "Version"), Setting("Boot", "Language"), Setting("Boot", "1st_exec")})
        ' Setup writes the shortcut through WshShortcut.Save, so its text holds a Target= line
        ' with the program's path.
        Assert.Contains("Target=" & Home & "\" & App & "\App\Kaminfeuer5.exe", File.ReadAllLines(Path.Combine(Home, "Desktop", App & ".lnk")))
        Assert.Contains("Arguments=/doc", File.ReadAllLines(Path.Combine(Home, "Desktop", "Documentation - Kaminfeuer.lnk")))
        ' CheckBox2 and CheckBox3 stay checked here, so Finish first hands SetupA.exe to explorer
        ' and then waits.
        w.Click("Form1", "Button2")
        Assert.Equal({SetupDir & "\SetupA.exe"}, Explorer())
        ' SetupA's answer; setup reads the key all the while, so the write may have to wait its turn.
        Assert.True(WaitUntil(Function()
                                  Try
                                      SaveSetting(App, "Temporary", "Add_done", "1")
                                      Return True
                                  Catch e As IOException
                                      Return False
                                  End Try
                              End Function, 10))
        w.WaitForEnd()
        ' After Add_done, the English completion page and the program follow, three lines in all.
        Assert.Equal({SetupDir & "\SetupA.exe", Complete & "?lang=en", Home & "\" & App & "\App\Kaminfeuer5.exe"}, Explorer(3))
    End Sub

    <Fact>
    Sub ClosingTheLanguageChoiceEndsSetup()
        Dim w = Wizard.Start(SetupDir)
        w.WaitFor("Form2")
        ' Closing without a button leaves the cancel flag set, so setup ends and creates no data
        ' folder.
        w.Call("Form2", "", "Close")
        w.WaitForEnd()
        Assert.False(Directory.Exists(DataDir))
    End Sub

    <Fact>
    Sub UpdateFrom52KeepsSettingsAndShowsWhatIsNew()
        ' A German install hands on the completion page with no lang parameter.
        Finish(Install(english:=False))
        Assert.Equal("DE", Setting("Boot", "Language"))
        Assert.Equal({Complete}, Explorer())
        ' The log is cleared so the update's own hand-offs can be checked at the end. It must hand
        ' on none.
        File.Delete(ExplorerLog)
        ' The record file is kept to show that the update leaves it unchanged.
        Dim record = File.ReadAllBytes(Path.Combine(AppDir, "Kaminfeuer5.pa"))
        SaveSetting(App, "Boot", "Version", "5.2.0.1")
        SaveSetting(App, "Settings", "Weather", "3")
        Dim w = Wizard.Start(SetupDir)
        w.WaitFor("Form1", "Label11", "Text", "Wählen Sie ""Weiter"", um dieses Update zu installieren.")
        Assert.False(w.IsOpen("Form2"))
        Assert.False(CBool(w.GetValue("Form1", "Label12", "Visible")))
        w.Click("Form1", "Button2")
        w.WaitFor("Form3", "Label1", "Text", "Version 5.4 ist jetzt installiert.")
        ' Form1's Next stays disabled while Form3 is open.
        Assert.False(CBool(w.GetValue("Form1", "Button2", "Enabled")))
        w.Click("Form3", "Button1")
        w.WaitFor("Form1", "Button2", "Text", "Fertig")
        ' The version is raised while the Weather setting survives the update.
        Assert.Equal({"5.4.0.2", "3"}, {Setting("Boot", "Version"), Setting("Settings", "Weather")})
        Assert.Equal(record, File.ReadAllBytes(Path.Combine(AppDir, "Kaminfeuer5.pa")))
        Finish(w)
        Assert.False(File.Exists(ExplorerLog))
    End Sub

    <Fact>
    Sub RepairAsksThenResetsAllSettingsButTheCodes()
        ' An empty program file and the current version make setup ask about repair.
        Directory.CreateDirectory(AppDir)
        File.WriteAllText(Path.Combine(AppDir, "Kaminfeuer5.exe"), "")
        SaveSetting(App, "Boot", "Version", "5.4.0.2")
        SaveSetting(App, "Boot", "Language", "EN")
        SaveSetting(App, "Settings", "p_ac", "code")
        SaveSetting(App, "Settings", "Weather", "3")
        Dim w = Wizard.Start(SetupDir)
        w.WaitFor("Form1", "Step0")
        w.Click("Form1", "Button2")
        ' Answering No ends setup untouched: App still holds only the placeholder, and Weather
        ' keeps its value.
        Assert.Equal("This version is already installed. Do you want to repair the existing installation?", w.Answer(DialogResult.No))
        w.WaitForEnd()
        Assert.Equal({"Kaminfeuer5.exe"}, Directory.GetFiles(AppDir).Select(AddressOf Path.GetFileName))
        Assert.Equal("3", Setting("Settings", "Weather"))
        w = Wizard.Start(SetupDir)
        w.WaitFor("Form1", "Step0")
        w.Click("Form1", "Button2")
        w.Answer(DialogResult.Yes)
        w.WaitFor("Form1", "Label5", "Text", "Repairing the installation –")
        Assert.Equal("The repair is finished now. The application has been reset to factory settings.", w.Answer(DialogResult.OK))
        ' Repair clears Weather but keeps p_ac, Version and Language, then unpacks the program
        ' files again.
        Assert.Equal({"", "code", "5.4.0.2", "EN"}, {Setting("Settings", "Weather"), Setting("Settings", "p_ac"), Setting("Boot", "Version"), Setting("Boot", "Language")})
        Assert.True(File.Exists(Path.Combine(AppDir, "Kaminfeuer5_Ext.exe")))
        Finish(w)
    End Sub

    <Fact>
    Sub DamagedPackageOrLicenceEndsSetup()
        ' The setup folder is copied to Home/prog, so damaging the copy leaves the shared setup
        ' folder intact.
        Dim folder = Path.Combine(Home, "prog")
        Directory.CreateDirectory(folder)
        For Each f In Directory.GetFiles(SetupDir)
            File.Copy(f, Path.Combine(folder, Path.GetFileName(f)))
        Next
        Dim package = Path.Combine(folder, "Kaminfeuer5_package")
        Dim bytes = File.ReadAllBytes(package)
        ' Byte 1 of the package is changed to X. Setup reports the damage right after the language
        ' choice, before Step0.
        bytes(1) = AscW("X")
        File.WriteAllBytes(package, bytes)
        Dim w = Choose(True, folder)
        Assert.Equal("The installation package is damaged. Setup will be aborted.", w.Answer(DialogResult.OK))
        w.WaitForEnd()
        File.Copy(Path.Combine(SetupDir, "Kaminfeuer5_package"), package, True)
        ' The package is restored and only EULA_DE.rtf is shortened. The English run still reports
        ' damage on leaving Step0.
        File.WriteAllText(Path.Combine(folder, "EULA_DE.rtf"), "{\rtf1 short}")
        w = Choose(True, folder)
        w.WaitFor("Form1", "Step0")
        w.Click("Form1", "Button2")
        Assert.Equal("The installation package is damaged. Setup will be aborted.", w.Answer(DialogResult.OK))
        w.WaitForEnd()
        Assert.False(Directory.Exists(DataDir))
    End Sub

    <Fact>
    Sub CancelIsAskedBeforeUnpackingAndRefusedFromThenOn()
        Dim w = Choose(english:=True)
        w.WaitFor("Form1", "Step0")
        ' A left click on Panel2 at (5, 5) asks whether to abort. No keeps setup going.
        w.Raise("Form1", "Panel2", "MouseDown", "MouseEventArgs", MouseButtons.Left, 1, 5, 5, 0)
        Assert.Equal("Do you really want to abort the installation?", w.Answer(DialogResult.No))
        Dim left = CInt(w.GetValue("Form1", "", "Left"))
        For Each y In {5, 100}
            w.Raise("Form1", "", "MouseDown", "MouseEventArgs", MouseButtons.Left, 1, 50, y, 0)
            w.Raise("Form1", "", "MouseMove", "MouseEventArgs", MouseButtons.Left, 0, 80, y, 0)
        Next
        ' Each pair drags from x 50 to 80. Left ends 30 pixels further, the shift of one drag.
        w.WaitFor("Form1", "", "Left", left + 30)
        w.Click("Form1", "Button2")
        w.SetValue("Form1", "CheckBox1", "Checked", True)
        w.Click("Form1", "Button2")
        ' From this progress value on, Close is refused, and setup goes on to the finish page.
        w.WaitFor("Form1", "ProgressBar1", "Value", 200)
        w.Call("Form1", "", "Close")
        w.WaitFor("Form1", "CheckBox2")
        Finish(w)
        ' Clean resets everything, so the second run starts as a fresh install.
        Clean()
        w = Choose(english:=True)
        w.WaitFor("Form1", "Step0")
        ' Button1 on Step0 asks to abort. Yes ends setup before any data folder exists.
        w.Click("Form1", "Button1")
        w.Answer(DialogResult.Yes)
        w.WaitForEnd()
        Assert.False(Directory.Exists(DataDir))
    End Sub

    <Fact>
    Sub RefusesBesideVersion6AndNotesTheUsOrCanadaRegion()
        Directory.CreateDirectory(Path.Combine(Home, "Kaminfeuer Comprehensive Edition 6", "App"))
        ' A version 6 program under Home makes setup refuse after the language choice.
        File.WriteAllText(Path.Combine(Home, "Kaminfeuer Comprehensive Edition 6", "App", "Kaminfeuer6.exe"), "")
        Dim w = Choose(english:=True)
        Assert.Equal("Version 6 is already installed. You need to uninstall it first to continue.", w.Answer(DialogResult.OK))
        w.WaitForEnd()
        Assert.False(Directory.Exists(DataDir))
        Directory.Delete(Path.Combine(Home, "Kaminfeuer Comprehensive Edition 6"), True)
        ' Finishing an en-US install, after Choose answered the region notice, stores the
        ' confirmation setting below.
        Finish(Install(culture:="en-US"))
        Assert.Equal("1", Setting("Boot", "Confirmed_not_USA_or_Canada"))
    End Sub

    <Fact>
    Sub LinksHandOnTheirPagesAndTheEnglishOffsetsLoadTheGermanLicence()
        Dim w = Choose(english:=False)
        w.WaitFor("Form1", "Step0")
        ' LinkLabel4 is raised with no link and the left button. Under German it hands on the
        ' German privacy page.
        w.Raise("Form1", "LinkLabel4", "LinkClicked", "LinkLabelLinkClickedEventArgs", Nothing, MouseButtons.Left)
        Assert.Equal({"https://www.vendor.example/datenschutz.php"}, Explorer())
        w.Click("Form1", "Button1")
        w.Answer(DialogResult.Yes)
        w.WaitForEnd()
        File.Delete(ExplorerLog)
        w = Choose(english:=True)
        w.WaitFor("Form1", "Step0")
        w.Raise("Form1", "LinkLabel4", "LinkClicked", "LinkLabelLinkClickedEventArgs", Nothing, MouseButtons.Left)
        w.Click("Form1", "Button2")
        w.WaitFor("Form1", "Step1")
        ' The link text carries quotes, and the page handed to explorer arrives without them.
        w.Raise("Form1", "RichTextBox1", "LinkClicked", "LinkClickedEventArgs", "https://www.vendor.example/""terms""")
        Assert.Equal({"https://www.vendor.example/privacy.php", "https://www.vendor.example/terms"}, Explorer(2))
        w.SetValue("Form1", "CheckBox1", "Checked", True)
        For Each offset In {600, 390}
            Dim at = CType(w.GetValue("Form1", "RichTextBox1", "GetPositionFromCharIndex", offset), Drawing.Point)
            ' GetPositionFromCharIndex gives the character's top-left corner, and one pixel more
            ' lands the click inside it.
            w.Raise("Form1", "RichTextBox1", "MouseDown", "MouseEventArgs", MouseButtons.Left, 1, at.X + 1, at.Y + 1, 0)
            ' A click at character 600 keeps the acceptance. One at 390 clears it, and afterwards
            ' the licence shown is German.
            Assert.Equal(offset = 600, CBool(w.GetValue("Form1", "CheckBox1", "Checked")))
        Next
        Assert.StartsWith("Platzhalter", CStr(w.GetValue("Form1", "RichTextBox1", "Text")))
    End Sub
End Class
