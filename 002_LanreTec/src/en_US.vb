' Fills the launcher's English text by writing fixed strings into numbered slots of six tables:
' error texts, login methods, startup checks, interface labels, message prompts and the version
' popup menu. Each text is tied to its use by its slot number, not by its place in this list.
' Calling init overwrites only the slots it names and leaves every other slot as it was. It also
' removes a tab page from frmmain and hides a checkbox there, so it changes the main form as well
' as the tables.
Namespace LanreTec
Module en_US
    ''' <summary>
    ''' Runs straight through with no branches, and no slot in any table is written twice. The order
    ''' of the text assignments therefore does not change the result. Only the last two statements
    ''' depend on frmmain's controls being reachable when init is called.
    ''' </summary>
    Public Sub init()
        '---------- System Internals ----------
        '---------- Error ----------
        langNet(1) = "Login failed. Reason:"
        ' langNet skips from 2 to 10. Slots 0 and 3 to 9 are not set here, so they keep whatever
        ' the table already held.
        langNet(2) = "Download timed out."
        langNet(10) = "Connection break off."
        langNet(11) = "Please enter a player name!"
        ' The \n is two ordinary characters, a backslash and an n, because Visual Basic string
        ' literals have no escape sequences. A line break appears only if the text is processed
        ' before it is shown, unlike the vbCrLf used in langMsg(12).
        langNet(12) = "The Mojang account is not linked to a Twitch account.\nWould you like to view a tutorial on how to link a Mojang account to a Twitch account?"


        '---------- login method------------
        langAuth(0) = "Offline" 'login method of LGE
        ' langAuth is the only table here that starts at slot 0. Slots 0 to 2 are the three login
        ' methods, so these numbers must stay in step with whatever code picks a method by number.
        langAuth(1) = "Genuine Legecy"
        langAuth(2) = "Genuine yggdrasil"


        '---------- Base----------
        langBase(1) = "Program is detected by the start of the compression software \n Please extract to normal directory and then executed."
        ' Ends with a colon label, like langNet(1), so it reads correctly only as a prefix with a
        ' value added after it.
        langBase(2) = "We detected that your program may be initiated by other illegal program \n We recommend that you check whether your computer has been infected with the virus. \n activation source:"


        '---------- UI -----------
        langUI(1) = "Log in" 'tabpage 1:Launch
        ' The trailing comments name the tab or control each text belongs to. They are ignored
        ' when the program runs, so only the slot number links a text to its use.
        langUI(2) = "Launch" 'tabpage 1:Launch

        langUI(3) = "Download Center" 'tabpage 2:Download

        langUI(4) = "Update launcher" 'tabpage 2:Update
        langUI(5) = "About" 'tabpage 2:Update
        langUI(6) = "Help" 'tabpage 2:Update

        langUI(7) = "Download Minecraft Files" 'GroupBox
        langUI(8) = "Download" 'Button
        langUI(9) = "Launching Game..." 'Button

        langUI(10) = "Lastest version" 'CheckBox
        langUI(11) = "Weekly snapshot" 'CheckBox
        langUI(12) = "Beta" 'CheckBox
        langUI(13) = "Alpha" 'CheckBox
        langUI(14) = "Offical version" 'CheckBox

        langUI(15) = "Ready" 'Label
        langUI(16) = "Getting info of version" 'Label

        langUI(17) = "Version info:\nPlease select a version" 'Label10
        ' %1 to %4 are the version, released date, done date and type, in that order, each named
        ' by the label in front of it. Once each \n is turned into a break, the text is five lines
        ' plus a trailing empty one.
        langUI(18) = "Version info:\nVersion：%1\nReleased date:%2\nDone date:%3\nType:%4\n" 'Label10
        ' The doubled quotes put a literal quote mark into the text, so it reads: Please select
        ' Forge of version "Installer".
        langUI(19) = "Please select Forge of version ""Installer""" 'Label10


        langUI(20) = "OS Version：%1\nOS Plantform：%2\nJava：%3" 'Label13


        langUI(21) = "System Info" 'GroupBox
        langUI(22) = "Downloading.." '进度条关联Button
        langUI(23) = "Download failed at %1." 'Button

        langUI(24) = "Installing %1..." 'label17 forge
        langUI(25) = "Extracting %1..." 'label17 forge
        langUI(26) = "Current file:" 'label17 forge
        langUI(27) = "Progress: " 'label17 forge
        langUI(28) = "Getting download server address for ForgeLib..." 'label17 forge
        langUI(29) = "Getting resources file's info..." 'label17

        langUI(30) = "Please select a version for details" 'Label18
        langUI(31) = "Update info:\nVersion:%1\nType:%2\nDetails: %3" 'Label18

        langUI(32) = ""
        langUI(33) = "Cancel"
        langUI(34) = ""
        langUI(35) = "Allow uploading errors"
        langUI(36) = "OK"
        ' Menu name
        langUI(37) = "Minecraft found"
        langUI(38) = "Player name"
        langUI(39) = "Total memory"
        langUI(40) = "Memory not used"
        langUI(41) = "Minecraft Memory"
        langUI(42) = "Password"
        ' No slot 44 is written. The next assignment is slot 45.
        langUI(43 ) = "JVM args"
        ' others
        langUI(45 ) = "No available upgrade."
        langUI(46 ) = "LanreTec V3\nAuthor:ExampleDev\nE-mail:\nWebSite:Because of the law of the P.R. China.Website is unavailable."
        langUI(47 ) = "Submit feedback:"
        ' Six placeholders, %1 to %6, each on its own \n-separated line. All six are needed for
        ' the add-on details to read fully.
        langUI(48 ) = "Contact:"
        langUI(49 ) = "Find upgrade!"
        ' Has the same text as slot 2 but is a separate slot. Editing one does not change the
        ' other.
        langUI(50 ) = "Launch"
        langUI(51 ) = "Download"
        langUI(52 ) = "Back"
        langUI(53 ) = "Refresh list" 'refreshbtn
        langUI(54 ) = "Fullscreen"
        langUI(55 ) = "Download resources" 'Lazy packet
        langUI(56 ) = "Processing Res files" 'Lazy packet
        langUI(57 ) = "Flush memory" 'CheckBox1
        langUI(58 ) = "Submit"
        langUI(59 ) = "Create launch Shortcut"
        langUI(60 ) = "Auto-select Java version"
        langUI(61 ) = "Debug mode"
        ' Same text as slot 58 but a separate slot, so each keeps its own wording if either one is
        ' changed.
        langUI(62 ) = "Submit"

        langUI(63 ) = "Plugin managing"
        langUI(64 ) = "Start Online diagnosis"
        langUI(65 ) = "Login Type"
        langUI(66 ) = "Details"

        'Label
        langUI(67 ) = "Conneting to server..."
        langUI(68 ) = "Uploading error info"
        langUI(69 ) = "Unable to connect to the update server."
        langUI(70 ) = "New message Reply"
        langUI(71 ) = "View message"
        langUI(72 ) = "Acquiring resource file list for this version."
        langUI(73 ) = "Processing resource files."
        'Menu
        langUI(74 ) = "Visit MCBBS"
        langUI(75 ) = "Baidu disk"
        'Addon
        langUI(76 ) = "Addon"
        langUI(77 ) = "Addon status"
        langUI(78 ) = "Setup/Installer add-ons"
        langUI(79 ) = "Available add-ons"
        langUI(80 ) = "installed"
        langUI(81 ) = "Disabled"
        langUI(82 ) = "New add-ons available"
        ' Slot 83 is skipped. Numbering jumps from 82 to 84.
        langUI(84 ) = "Installed Addons."
        langUI(85 ) = "Delete Addons."
        langUI(86 ) = "Run Addons"
        'Addon download Button
        langUI(87) = "Name:%1\nAuthor:%2\ndescription:%3\nVersion:%4\nStandard:%5\nkeytoken:%6"
        langUI(88) = "Select a version to install %1.\nPS：A new version will be created."
        langUI(89) = "Addon info"
        'Hint for select version
        langUI(90) = "Install"
        langUI(91) = "Analyzing download address..."
        langUI(92) = "Cancel setup"
        langUI(93) = "Forced split version"
        langUI(94) = "Get latest version of Java"
        langUI(95) = "Copy to clipboadr"
        langUI(96) = "This area used to display advertising messages forge, disregard."

        '---------- Msg Hint -----------
        'First run, close program.
        langMsg(01) = "It is surprising how you can even run this program on your machine. Closing program..."
        ' Leading zeros in these indices are plain decimal literals, so langMsg(01) is slot 1 and
        ' langMsg(09) is slot 9.
        langMsg(02) = "Win98 is nearly in museum...I don't sure this could run,so this appear."
        'Update Version Lists
        langMsg(03) = "Updating list"
        langMsg(04) = "Your PC can barely, just barely run Minecraft."
        langMsg(05) = "Your PC has too little memory to run Minecraft."
        langMsg(06) = "Not enough memory available. Try closing some programs."
        langMsg(07 ) = """.minecraft"" folder not found. Please download or import Minecraft."
        langMsg(08 ) = "Old version of Minecraft."
        langMsg(09 ) = "Unrecognizable libraries file symbol: "
        'Max JSON Support
        langMsg(10 ) = "JSON file requires newer version of launcher. Please update launcher."
        'JSON over max or unrecognizable
        langMsg(11 ) = "JSON file error or JSON requires newer launcher. Please check JSON file or update launcher if game fails to launch."
        ' Unlike the \n texts, the two sentences here are joined with vbCrLf at assignment. The
        ' stored string already holds a real carriage return and line feed between them.
        langMsg(12 ) = "No supported Java found. Only version 7 and up supported" + vbCrLf + "Would you like to visit Java download page?"
        langMsg(13 ) = "Cannot launch this version of Minecraft. Files are corrupted."
        'Incompatible Forge Installer
        langMsg(14 ) = "Unsupported Forge installer. Please update launcher."
        ' %1 is the game version the Forge build needs. It is the only placeholder in this
        ' message.
        langMsg(15 ) = "This version of Forge requires Minecraft version %1"
        langMsg(16 ) = "Forge installer corrupted. Please download again or try a different version."
        langMsg(17 ) = "Are you sure want to cancel download?"
        langMsg(18 ) = "Fatal error!" 'msgcomoved
        langMsg(19 ) = "Existing Minecraft files found. Do you wish to download again?"
        langMsg(20 ) = "This is to capture all the error messages, you can go to the forum for help." 'unused
        langMsg(21 ) = "No user under this accout."
        langMsg(22 ) = "Too big memory input.Retry!Or using debug mode."
        langMsg(23 ) = "This version need special library,need reinstallation!"
        langMsg(24 ) = "Error to install %1"
        langMsg(25 ) = "Your computer isn't faster than turtle...Reinstall OS or so.Is your CPU P4 2.0?"
        ' langMsg skips slots 26 and 27 here and slot 47 further down.
        langMsg(28 ) = "Empty username."
        langMsg(29 ) = "Do you want to build an desktop shortcut"
        langMsg(30 ) = "Wrong mini laucher,recreate?"
        langMsg(31 ) = "Bad upgrade file.Please redownload."
        langMsg(32 ) = "Wrong JSON!"
        langMsg(33 ) = "Delete %1?"
        langMsg(34 ) = "Wrong JSON file, cannot open."
        langMsg(35 ) = "Upgrade successfully."
        langMsg(36 ) = "Please choose a user!"
        langMsg(37 ) = "Your graphics driver is not compatible with opengl, updated graphics drivers or hardware replacement."
        langMsg(38 ) = "Java install successful！"
        langMsg(39 ) = "Java install fail，Click yes to download java from offical page."
        langMsg(40 ) = ""
        ' Three \n markers split this prompt into four lines, each after the first starting with a
        ' space. The text asks a yes/no question, so it fits a dialog that offers those two
        ' buttons.
        langMsg(41 ) = "An unknown error occured while executing!\n Submit to analysis error code for diagnosis?\n Press ‘Yes’ to submit error message for diagnosis;\n Press 'No' to return error code."
        langMsg(42 ) = "Server can't find error,data recorded,see again later."
        langMsg(43 ) = "This version can't be install automaticly,do you want do download manual install version?"
        langMsg(44 ) = "JSON File Update successful"
        langMsg(45 ) = "Can't catch error, please launch game in debug mode and try again."
        langMsg(46 ) = "Illegible memory settings. Please make sure characters are half-width numbers."
        langMsg(48 ) = "Unrecognizable resource file list. Please update launcher." '获取到无法识别的资源文件表时的提示信息
        langMsg(49 ) = "Sound file list already exists. Do you wish to download again?"
        langMsg(50 ) = "whether to download the Res file? \n NOTE: If not the game will no sound audio file \n You can always right on this version - get the audio file."
        ' Close in meaning to slot 50 but a separate slot. The quoted item name matches
        ' langMenu(02) word for word, so if that menu text changes, this hint should change with
        ' it.
        langMsg(51 ) = "Do you wish to download resource files as well?\nNote: There will be no sound if resource files are not downloaded.\nYou could right-click on a version and select ""Download resource files"" to obtain them."
        langMsg(52 ) = "Unsupported addon function: "
        langMsg(53 ) = "Could not connect to update server. A manual update is possible if the problem persists.\nDo you wish to visit the forums and update manually?"
        langMsg(54 ) = "Please select a version!"
        langMsg(55 ) = "Please enter a new name (must not contain illegal characters)"
        langMsg(56 ) = "Directory Exist，Please choose another."
        langMsg(57 ) = "Install successful!"
        langMsg(58 ) = "OptiFine version not equal MC version, select again."
        langMsg(59 ) = "This version already has OptiFine installed. Please select another version."
        langMsg(60 ) = "Failed to analyze OptiFine download address. Please visit directly if problem persists."
        langMsg(61 ) = "JSON file update fail\nLauncher can be only update offical version JSON."
        ' Refers to the menu entry by the exact text of langMenu(06). The backslash after
        ' .minecraft is a literal path separator, not an escape.
        langMsg(62 ) = "All related files (including mods and save files) will be stored in the version folder.\nIf you do not wish so, please delete the version folder.\nVersion folder can be access via right-clicking a version, and selecting ""Browse folder of this version""\n.minecraft\ will be regarded as root folder as deletion."
        langMsg(63 ) = """Force version split"" will split versions into independent folders,\nignoring what was in .minecraft.\n All configs, saves, mods, etc. will be loaded from corresponding version folders.\nRight-click on a version to browse for version folder."
        langMsg(64 ) = "Old authorization is obsolete. Proceeding with yggdrasil."
        langMsg(65 ) = "Must input a valid name."
        langMsg(66 ) = "Did the game launch successfully?"
        ' %1 appears twice. Whatever fills it must fill both places for the sentence to name the
        ' same dependency each time.
        langMsg(67 ) = "This version is dependent on %1, which is not present. Please download %1."
        langMsg(68 ) = "Your system is 64bit, but only has 32bit Java installed.\nIt is highly recommended to install 64bit java for better performance.\nDo you wish to download 64bit Java?"
        langMsg(69 ) = "Would you like to start your default internet browser?"
        langMsg(70 ) = "Java is required to install Forge. No valid Java installation is detected.\nPlease install Java and try again."
        langMsg(71 ) = "This version of Java is either corrupt or missing. Would you like to visit Java download page?" '71
        ' The highest langMsg slot written here is 72.
        langMsg(72) = "Can't get true file from offical,please retry.\nIf you repeatedly encounter this problem,try to use VPN solve this problem."

        '---------- Popup Menu Name --------
        langMenu(00) = "Del this verion"
        langMenu(01) = "Browse mods folder"
        langMenu(02) = "Download resource files"
        langMenu(03) = "Refresh list"
        langMenu(04) = "Lazy packet setting"
        langMenu(05) = "Rename"
        langMenu(06) = "Browse folder of this version"
        langMenu(07) = "Update JSON file"

        '------- basic addon ------
        frmmain.TabControl3.TabPages.Remove(frmmain.TabPage10)


        ' Together with the tab page removal just above, this is the only part of init that
        ' touches the form rather than a text table. Setting Visible to False hides CheckBox2 but
        ' leaves its Checked state unchanged.
        frmmain.CheckBox2.Visible = False
    End Sub

End Module
End Namespace
