' Builds, labels and recolours the main form's soft-key column and its auxiliary button grid, and
' opens the connection help screen. InitialiseMenu and InitialiseAuxMenu create new
' GradientFillButton objects and dispose the old ones. Each new button's Click is wired by slot
' index to MenuButton or MenuAuxButton. SetMenuPage and SetAuxMenuPage then set each slot's text
' and visibility from a page-by-slot string table, choosing the row from the current page. The
' menuPage and auxmenuPage fields hold the current pages, so ConfigureColours can rebuild the
' buttons and relabel them for the pages already showing. The buttons must exist before either Set
' method runs, because both write into menuButtons and auxmenuButtons slot by slot.
Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms
Imports System.Math

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Colours"

    ''' <summary>
    ''' When UseMonoColours is True, every fixed panel and label gets a grey or black colour and
    ''' both button sets are rebuilt so they pick up the mono gradient. Otherwise a message is shown
    ''' and the form is closed.
    ''' </summary>
    Public Sub ConfigureColours()
        If UseMonoColours = True Then
            ' The message is shown before any colour changes, so it is up while the controls are
            ' repainted.
            FormMessage.ShowAutoCloseMessage("Setting Colours to Mono Colour Scheme...", 1, True, False)
            Me.BackColor = System.Drawing.Color.Silver
            'Upper Frequency Display Panel and All Associated Colours
            panelAux.BackColor = System.Drawing.Color.LightGray
            'Upper Range and mV Display
            Panel1.BackColor = System.Drawing.Color.LightGray
            labelRange.BackColor = System.Drawing.Color.LightGray
            labelRange.ForeColor = System.Drawing.Color.Black
            'Main digit display
            panelDigits.BackColor = System.Drawing.Color.LightGray
            labelMainDigits.BackColor = System.Drawing.Color.LightGray
            labelFreqDigits.BackColor = System.Drawing.Color.LightGray
            ' Indicator and deviation labels get a black background with white or light grey text,
            ' so they stand out against the LightGray panels around them.
            labelIcon1.BackColor = System.Drawing.Color.Black
            Label6.BackColor = System.Drawing.Color.Black
            Label7.BackColor = System.Drawing.Color.Black
            Label8.BackColor = System.Drawing.Color.Black
            LabelRangeHold.BackColor = System.Drawing.Color.Black
            LabelRangeHold.ForeColor = System.Drawing.Color.White
            LabelLowGND.BackColor = System.Drawing.Color.Black
            LabelLowGND.ForeColor = System.Drawing.Color.White
            PanelDeviation.BackColor = System.Drawing.Color.Black
            LabelRefVal.BackColor = System.Drawing.Color.Black
            LabelRefVal.ForeColor = System.Drawing.Color.LightGray
            LabelDevHeader.BackColor = System.Drawing.Color.Black
            LabelDevHeader.ForeColor = System.Drawing.Color.LightGray
            LabelDevVal.BackColor = System.Drawing.Color.Black
            LabelDevVal.ForeColor = System.Drawing.Color.LightGray
            Labelmode.BackColor = System.Drawing.Color.Black
            Labelmode.ForeColor = System.Drawing.Color.LightGray

            'Function button Panel
            panelFunctions.BackColor = System.Drawing.Color.LightGray

            'Function Status Panel 
            PanelStatus.BackColor = System.Drawing.Color.LightGray
            LabelStatusHeader.BackColor = System.Drawing.Color.LightGray
            LabelStatusHeader.ForeColor = System.Drawing.Color.Black
            Label2.BackColor = System.Drawing.Color.LightGray
            Label2.BackColor = System.Drawing.Color.LightGray
            Label12.BackColor = System.Drawing.Color.Black
            Label13.BackColor = System.Drawing.Color.Black
            Label14.BackColor = System.Drawing.Color.Black
            Label15.BackColor = System.Drawing.Color.Black
            LabelOutputEvent.BackColor = System.Drawing.Color.LightGray
            labelOutputState.BackColor = System.Drawing.Color.Black
            labelOutputState.ForeColor = System.Drawing.Color.White

            ' The order matters here. InitialiseMenu creates new soft keys with the mono gradient
            ' but no text, SetMenuPage then relabels them for the page already showing, and
            ' InitialiseAuxMenu rebuilds the aux grid. SetAuxMenuPage then relabels the aux
            ' buttons when the aux panel is showing.
            InitialiseMenu()
            SetMenuPage(menuPage)
            InitialiseAuxMenu()
            ' SetAuxMenuPage ends by setting panelAux.Visible to True, so it is called only when
            ' the grid is already visible. Calling it always would make a hidden aux panel appear.
            If panelAux.Visible Then
                SetAuxMenuPage(auxmenuPage)
            End If

        Else
            FormMessage.ShowAutoCloseMessage("Setting Colours to Mono Colour Scheme...", 1, True, False)
            Me.Close()
        End If
    End Sub
#End Region

#Region "Menus"

    ''' <summary>
    ''' Rebuilds the whole label table on every call, so each File_io.translate lookup reflects the
    ''' language at that moment. Rows are menuPages values and columns are soft-key slots, with slot
    ''' 0 the top key. An empty label hides its key. Rows that are never assigned hold Nothing,
    ''' which VB's string comparison treats as equal to "", so their keys are hidden too.
    ''' </summary>
    Private Sub SetMenuPage(ByVal newMenuPage As menuPages)
        Dim k As Integer

        ' VB array bounds are inclusive, so this is 24 rows (0 to 23) by 5 slots (0 to 4). Any
        ' menuPages value above 23, or more than 5 soft keys, raises an index error in the loop
        ' below.
        Dim PageMap(,) As String = New String(23, 4) {}
        'MAIN PAGES
        'MAIN menu page
        PageMap(menuPages.Home, 0) = File_io.translate("± Polarity")
        PageMap(menuPages.Home, 1) = File_io.translate("Range Hold")
        PageMap(menuPages.Home, 2) = File_io.translate("Neg To GND")
        PageMap(menuPages.Home, 3) = File_io.translate("Main Menu")
        PageMap(menuPages.Home, 4) = File_io.translate("Functions")

        'Main menu page without ± 
        PageMap(menuPages.AC, 0) = ""
        ' Slot 0 is blank on this page, so the polarity key is hidden. The other four keys match
        ' the Home page.
        PageMap(menuPages.AC, 1) = File_io.translate("Range Hold")
        PageMap(menuPages.AC, 2) = File_io.translate("Neg To GND")
        PageMap(menuPages.AC, 3) = File_io.translate("Main Menu")
        PageMap(menuPages.AC, 4) = File_io.translate("Functions")

        'Ohms menu
        PageMap(menuPages.Resistance, 0) = File_io.translate("2 Wire")
        PageMap(menuPages.Resistance, 1) = File_io.translate("4 Wire")
        PageMap(menuPages.Resistance, 2) = File_io.translate("Simulated")
        PageMap(menuPages.Resistance, 3) = File_io.translate("Neg To GND")
        PageMap(menuPages.Resistance, 4) = File_io.translate("Back")

        'Capacitance menu
        PageMap(menuPages.Capacitance, 0) = File_io.translate("Passive")
        PageMap(menuPages.Capacitance, 1) = File_io.translate("Simulated")
        ' Slots 2 and 3 are blank, so only Passive, Simulated and Back show, with Back still in
        ' the bottom slot.
        PageMap(menuPages.Capacitance, 2) = ""
        PageMap(menuPages.Capacitance, 3) = ""
        PageMap(menuPages.Capacitance, 4) = File_io.translate("Back")

        PageMap(menuPages.Inductance, 0) = File_io.translate("Range Up")
        PageMap(menuPages.Inductance, 1) = File_io.translate("Range Down")
        PageMap(menuPages.Inductance, 2) = ""
        PageMap(menuPages.Inductance, 3) = ""
        PageMap(menuPages.Inductance, 4) = File_io.translate("Back")


        'TC Menu
        PageMap(menuPages.Thermocouple, 0) = File_io.translate("Auto CJ")
        PageMap(menuPages.Thermocouple, 1) = File_io.translate("Manual CJ")
        PageMap(menuPages.Thermocouple, 2) = ""
        PageMap(menuPages.Thermocouple, 3) = File_io.translate("TC Measure")
        PageMap(menuPages.Thermocouple, 4) = File_io.translate("Back")

        'Set/Cancel Menu
        PageMap(menuPages.ManualCJC, 0) = ""
        ' Only Set and Cancel show, in the two lowest slots, so the upper three keys are hidden
        ' while this page is up.
        PageMap(menuPages.ManualCJC, 1) = ""
        PageMap(menuPages.ManualCJC, 2) = ""
        PageMap(menuPages.ManualCJC, 3) = File_io.translate("Set")
        PageMap(menuPages.ManualCJC, 4) = File_io.translate("Cancel")

        'PRT menu
        PageMap(menuPages.PRT, 0) = File_io.translate("4 Wire")
        PageMap(menuPages.PRT, 1) = File_io.translate("Simulated")
        PageMap(menuPages.PRT, 2) = ""
        PageMap(menuPages.PRT, 3) = ""
        PageMap(menuPages.PRT, 4) = File_io.translate("Back")

        'RPM Menu
        PageMap(menuPages.RPM, 0) = File_io.translate("100 RPM")
        PageMap(menuPages.RPM, 1) = File_io.translate("1000 RPM")
        PageMap(menuPages.RPM, 2) = File_io.translate("10000 RPM")
        PageMap(menuPages.RPM, 3) = File_io.translate("Menu")
        PageMap(menuPages.RPM, 4) = File_io.translate("Back")

        'Freq source Menu
        PageMap(menuPages.Freq, 0) = File_io.translate("Variable")
        PageMap(menuPages.Freq, 1) = File_io.translate("10MHz Ref")
        PageMap(menuPages.Freq, 2) = ""
        PageMap(menuPages.Freq, 3) = ""
        PageMap(menuPages.Freq, 4) = File_io.translate("Back")

        'Freq Width type Menu
        PageMap(menuPages.PWM, 0) = File_io.translate("Percentage")
        PageMap(menuPages.PWM, 1) = File_io.translate("Frequency")
        PageMap(menuPages.PWM, 2) = ""
        PageMap(menuPages.PWM, 3) = ""
        PageMap(menuPages.PWM, 4) = File_io.translate("Back")

        'Turns Menu
        PageMap(menuPages.EA002_COIL, 0) = File_io.translate("2 Turn")
        PageMap(menuPages.EA002_COIL, 1) = File_io.translate("10 Turns")
        PageMap(menuPages.EA002_COIL, 2) = File_io.translate("50 Turns")
        PageMap(menuPages.EA002_COIL, 3) = ""
        PageMap(menuPages.EA002_COIL, 4) = File_io.translate("Back")

        '***FUNCTION PAGES***
        'Main menu page
        PageMap(menuPages.workstationDC, 0) = File_io.translate("± Polarity")
        ' On the workstation pages, slot 4 is labelled "Function" where the main pages have
        ' "Back". workstationRPM is the exception and keeps "Back".
        PageMap(menuPages.workstationDC, 1) = File_io.translate("Range Hold")
        PageMap(menuPages.workstationDC, 2) = File_io.translate("Neg To GND")
        ' Unlike workstationAC below, slot 3 is blank here, so the DC workstation page has no Main
        ' Menu key.
        PageMap(menuPages.workstationDC, 3) = ""
        PageMap(menuPages.workstationDC, 4) = File_io.translate("Function")

        'Main menu page without ±
        PageMap(menuPages.workstationAC, 0) = ""
        PageMap(menuPages.workstationAC, 1) = File_io.translate("Range Hold")
        PageMap(menuPages.workstationAC, 2) = File_io.translate("Neg To GND")
        PageMap(menuPages.workstationAC, 3) = File_io.translate("Main Menu")
        PageMap(menuPages.workstationAC, 4) = File_io.translate("Function")

        'Ohms menu
        PageMap(menuPages.workstationRes, 0) = File_io.translate("2 Wire")
        PageMap(menuPages.workstationRes, 1) = File_io.translate("Simulated")
        PageMap(menuPages.workstationRes, 2) = ""
        PageMap(menuPages.workstationRes, 3) = File_io.translate("Neg To GND")
        PageMap(menuPages.workstationRes, 4) = File_io.translate("Function")

        'TC Menu
        PageMap(menuPages.workstationTC, 0) = File_io.translate("Auto CJ")
        PageMap(menuPages.workstationTC, 1) = File_io.translate("Manual CJ")
        PageMap(menuPages.workstationTC, 2) = ""
        PageMap(menuPages.workstationTC, 3) = ""
        PageMap(menuPages.workstationTC, 4) = File_io.translate("Function")

        'RPM Menu
        PageMap(menuPages.workstationRPM, 0) = File_io.translate("100 RPM")
        PageMap(menuPages.workstationRPM, 1) = File_io.translate("1000 RPM")
        PageMap(menuPages.workstationRPM, 2) = File_io.translate("10000 RPM")
        PageMap(menuPages.workstationRPM, 3) = File_io.translate("Menu")
        PageMap(menuPages.workstationRPM, 4) = File_io.translate("Back")

        'Turns Menu
        PageMap(menuPages.workstationCoil, 0) = File_io.translate("2 Turn")
        PageMap(menuPages.workstationCoil, 1) = File_io.translate("10 Turns")
        PageMap(menuPages.workstationCoil, 2) = File_io.translate("50 Turns")
        PageMap(menuPages.workstationCoil, 3) = ""
        PageMap(menuPages.workstationCoil, 4) = File_io.translate("Function")

        'Insulation Resistance Menu
        PageMap(menuPages.workstationIns, 0) = File_io.translate("Resistance")
        PageMap(menuPages.workstationIns, 1) = File_io.translate("Voltage")
        PageMap(menuPages.workstationIns, 2) = File_io.translate("Null")
        PageMap(menuPages.workstationIns, 3) = ""
        PageMap(menuPages.workstationIns, 4) = File_io.translate("Function")

        'EA008M Menu
        PageMap(menuPages.workstationCont, 0) = File_io.translate("Resistance")
        PageMap(menuPages.workstationCont, 1) = File_io.translate("Current")
        PageMap(menuPages.workstationCont, 2) = ""
        PageMap(menuPages.workstationCont, 3) = ""
        PageMap(menuPages.workstationCont, 4) = File_io.translate("Function")

        'EA008M V Menu
        PageMap(menuPages.workstationReadback, 0) = File_io.translate("Voltage")
        PageMap(menuPages.workstationReadback, 1) = File_io.translate("Current")
        PageMap(menuPages.workstationReadback, 2) = File_io.translate("Null")
        PageMap(menuPages.workstationReadback, 3) = ""
        PageMap(menuPages.workstationReadback, 4) = File_io.translate("Function")

        'Function A Menu
        PageMap(menuPages.Remote, 0) = ""
        ' Every slot except slot 4 is blank, so only the Local key shows on this page.
        PageMap(menuPages.Remote, 1) = ""
        PageMap(menuPages.Remote, 2) = ""
        PageMap(menuPages.Remote, 3) = ""
        PageMap(menuPages.Remote, 4) = File_io.translate("Local")

        'Function B Menu
        PageMap(menuPages.workstationVoltMeas, 0) = File_io.translate("Null")
        PageMap(menuPages.workstationVoltMeas, 1) = ""
        PageMap(menuPages.workstationVoltMeas, 2) = ""
        PageMap(menuPages.workstationVoltMeas, 3) = ""
        PageMap(menuPages.workstationVoltMeas, 4) = File_io.translate("Function")

        'Insulation Resistance Current Menu
        PageMap(menuPages.EA008Adapter, 0) = File_io.translate("Current")
        PageMap(menuPages.EA008Adapter, 1) = File_io.translate("Resistance")
        PageMap(menuPages.EA008Adapter, 2) = ""
        PageMap(menuPages.EA008Adapter, 3) = ""
        PageMap(menuPages.EA008Adapter, 4) = File_io.translate("Function")

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '  Menu page switch statement
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''
        menuPage = newMenuPage

        ' The panel is hidden before the labels change and shown again after the loop, so the keys
        ' are relabelled between the two calls. Removing either call leaves the pair unbalanced.
        panelAnimate_Hide(panelFunctions)

        'Populates all menu buttons
        For k = 0 To menuButtons.Length - 1

            ' The Meiryo font is applied only when a language other than English is chosen.
            ' softkeyFont is a field that is created on first use and then shared by later calls.
            ' For English the font is left alone, so the keys keep the font the button was created
            ' with.
            If Settings.selected_language <> "" And LCase(Settings.selected_language) <> "english" Then
                If softkeyFont Is Nothing Then softkeyFont = New Font("Meiryo", 12, FontStyle.Regular)
                menuButtons(k).Font = softkeyFont
            End If

            ' Reads row menuPage at column k. For example, on the Resistance page, key 2 gets the
            ' translated "Simulated".
            menuButtons(k).Text = PageMap(menuPage, k)

            If menuButtons(k).Text = "" Then
                menuButtons(k).Visible = False
            Else
                menuButtons(k).Visible = True
            End If
            ' Refresh repaints the key at once with its new text and visibility.
            menuButtons(k).Refresh()

        Next

        panelAnimate_Show(panelFunctions)

    End Sub

    ''' <summary>
    ''' The row is chosen by the numeric value of auxmenuPage, so each row's position must match its
    ''' enum member's value. noGridButtons decides how many leading slots are shown; the entries
    ''' past that count ("-" or "") stay hidden.
    ''' </summary>
    Private Sub SetAuxMenuPage(ByVal newauxMenuPage As MainForm.auxmenuPages)
        'Initialises/draws auxiliary function menu buttons and provides button text according to currect 'auxmenuPage'

        Dim noGridButtons As Integer

        Dim k As Integer

        Const noItems As Integer = 15

        ' 13 rows (0 to 12) by 15 slots (0 to 14). A page value above 12, or more than 15 aux
        ' buttons, throws inside the Try below.
        Dim PageMap(,) As String = New String(12, noItems - 1) {}

        ' Aux Function Menu page

        'TC_menu
        PageMap(0, 0) = "J"
        ' Thermocouple types fill slots 0 to 10. With noGridButtons set to 11 for TC_menu, the "-"
        ' placeholders in slots 11 to 14 are never shown.
        PageMap(0, 1) = "K"
        PageMap(0, 2) = "T"
        PageMap(0, 3) = "R"
        PageMap(0, 4) = "S"
        PageMap(0, 5) = "B"
        PageMap(0, 6) = "N"
        PageMap(0, 7) = "E"
        PageMap(0, 8) = "L"
        PageMap(0, 9) = "U"
        PageMap(0, 10) = "C"
        PageMap(0, 11) = "-"
        PageMap(0, 12) = "-"
        PageMap(0, 13) = "-"
        PageMap(0, 14) = "-"

        'Freq_menu
        PageMap(1, 0) = "1Hz"
        PageMap(1, 1) = "10Hz"
        PageMap(1, 2) = "100Hz"
        PageMap(1, 3) = "1kHz"
        PageMap(1, 4) = "10kHz"
        PageMap(1, 5) = "100kHz"
        PageMap(1, 6) = "1MHz"
        PageMap(1, 7) = "10MHz"
        PageMap(1, 8) = "-"
        PageMap(1, 9) = "-"
        PageMap(1, 10) = "-"
        PageMap(1, 11) = "-"
        PageMap(1, 12) = "-"
        PageMap(1, 13) = "-"
        PageMap(1, 14) = "-"

        'Ohms_menu
        PageMap(2, 0) = "0Ω"
        PageMap(2, 1) = "0.1Ω"
        PageMap(2, 2) = "1Ω"
        PageMap(2, 3) = "10Ω"
        PageMap(2, 4) = "100Ω"
        PageMap(2, 5) = "1kΩ"
        PageMap(2, 6) = "10kΩ"
        PageMap(2, 7) = "100kΩ"
        PageMap(2, 8) = "1MΩ"
        PageMap(2, 9) = "10MΩ"
        PageMap(2, 10) = "100MΩ"
        PageMap(2, 11) = "1GΩ"
        PageMap(2, 12) = "-"
        PageMap(2, 13) = "-"
        PageMap(2, 14) = "-"

        'Caps_menu
        PageMap(3, 0) = "1nF"
        PageMap(3, 1) = "2nF"
        PageMap(3, 2) = "5nF"
        PageMap(3, 3) = "10nF"
        PageMap(3, 4) = "100nF"
        PageMap(3, 5) = "1uF"
        PageMap(3, 6) = "10uF"
        PageMap(3, 7) = "-"
        PageMap(3, 8) = "-"
        PageMap(3, 9) = "-"
        PageMap(3, 10) = "-"
        PageMap(3, 11) = "-"
        PageMap(3, 12) = "-"
        PageMap(3, 13) = "-"
        PageMap(3, 14) = "-"

        PageMap(4, 0) = "1mH" 'Ind_menu
        PageMap(4, 1) = "10mH"
        PageMap(4, 2) = "20mH"
        PageMap(4, 3) = "30mH"
        PageMap(4, 4) = "50mH"
        PageMap(4, 5) = "100mH"
        PageMap(4, 6) = "1H"
        PageMap(4, 7) = "10H"
        ' Blank and "-" fillers behave the same, because the slots past noGridButtons (8 here) are
        ' hidden either way.
        PageMap(4, 8) = ""
        PageMap(4, 9) = ""
        PageMap(4, 10) = ""
        PageMap(4, 11) = ""
        PageMap(4, 12) = ""
        PageMap(4, 13) = ""
        PageMap(4, 14) = ""

        PageMap(5, 0) = "250kΩ" 'InsR_menu
        PageMap(5, 1) = "1MΩ"
        PageMap(5, 2) = "10MΩ"
        PageMap(5, 3) = "20MΩ"
        PageMap(5, 4) = "50MΩ"
        PageMap(5, 5) = "100MΩ"
        PageMap(5, 6) = "200MΩ"
        PageMap(5, 7) = "500MΩ"
        PageMap(5, 8) = "1GΩ"
        PageMap(5, 9) = "2GΩ"
        PageMap(5, 10) = ""
        PageMap(5, 11) = ""
        PageMap(5, 12) = ""
        PageMap(5, 13) = ""
        PageMap(5, 14) = ""

        'InsV_menu
        PageMap(6, 0) = "50V"
        PageMap(6, 1) = "100V"
        PageMap(6, 2) = "250V"
        PageMap(6, 3) = "500V"
        PageMap(6, 4) = "1000V"
        PageMap(6, 5) = ""
        PageMap(6, 6) = ""
        PageMap(6, 7) = ""
        PageMap(6, 8) = ""
        PageMap(6, 9) = ""
        PageMap(6, 10) = ""
        PageMap(6, 11) = ""
        PageMap(6, 12) = ""
        PageMap(6, 13) = ""
        PageMap(6, 14) = ""

        'Cont_menu
        PageMap(7, 0) = "1Ω"
        PageMap(7, 1) = "10Ω"
        PageMap(7, 2) = "19Ω"
        PageMap(7, 3) = "100Ω"
        PageMap(7, 4) = "190Ω"
        PageMap(7, 5) = "1000Ω"
        PageMap(7, 6) = ""
        PageMap(7, 7) = ""
        PageMap(7, 8) = ""
        PageMap(7, 9) = ""
        PageMap(7, 10) = ""
        PageMap(7, 11) = ""
        PageMap(7, 12) = ""
        PageMap(7, 13) = ""
        PageMap(7, 14) = ""

        'passive  PRT
        PageMap(8, 0) = "-100°C"
        PageMap(8, 1) = "0°C"
        PageMap(8, 2) = "30°C"
        PageMap(8, 3) = "60°C"
        PageMap(8, 4) = "100°C"
        PageMap(8, 5) = "200°C"
        PageMap(8, 6) = "400°C"
        PageMap(8, 7) = "800°C"
        PageMap(8, 8) = ""
        PageMap(8, 9) = ""
        PageMap(8, 10) = ""
        PageMap(8, 11) = ""
        PageMap(8, 12) = ""
        PageMap(8, 13) = ""
        PageMap(8, 14) = ""

        'simulated  PRT
        PageMap(9, 0) = "25Ω"
        PageMap(9, 1) = "100Ω"
        PageMap(9, 2) = "250Ω"
        PageMap(9, 3) = "500Ω"
        PageMap(9, 4) = "1000Ω"
        PageMap(9, 5) = ""
        PageMap(9, 6) = ""
        PageMap(9, 7) = ""
        PageMap(9, 8) = ""
        PageMap(9, 9) = ""
        PageMap(9, 10) = ""
        PageMap(9, 11) = ""
        PageMap(9, 12) = ""
        PageMap(9, 13) = ""
        PageMap(9, 14) = ""

        'workstation mV menu
        PageMap(10, 0) = "100mV"
        PageMap(10, 1) = "1V"
        PageMap(10, 2) = "30V"
        PageMap(10, 3) = ""
        PageMap(10, 4) = ""
        PageMap(10, 5) = ""
        PageMap(10, 6) = ""
        PageMap(10, 7) = ""
        PageMap(10, 8) = ""
        PageMap(10, 9) = ""
        PageMap(10, 10) = ""
        PageMap(10, 11) = ""
        PageMap(10, 12) = ""
        PageMap(10, 13) = ""
        PageMap(10, 14) = ""

        'ea008 voltage
        PageMap(11, 0) = "100V"
        PageMap(11, 1) = "150V"
        PageMap(11, 2) = "200V"
        PageMap(11, 3) = "250V"
        PageMap(11, 4) = "500V"
        PageMap(11, 5) = "1000V"
        PageMap(11, 6) = ""
        PageMap(11, 7) = ""
        PageMap(11, 8) = ""
        PageMap(11, 9) = ""
        PageMap(11, 10) = ""
        PageMap(11, 11) = ""
        PageMap(11, 12) = ""
        PageMap(11, 13) = ""
        PageMap(11, 14) = ""

        'ea008 current
        PageMap(12, 0) = "10nA"
        PageMap(12, 1) = "100nA"
        PageMap(12, 2) = "1uA"
        PageMap(12, 3) = "10uA"
        PageMap(12, 4) = "100uA"
        PageMap(12, 5) = ""
        PageMap(12, 6) = ""
        PageMap(12, 7) = ""
        PageMap(12, 8) = ""
        PageMap(12, 9) = ""
        PageMap(12, 10) = ""
        PageMap(12, 11) = ""
        PageMap(12, 12) = ""
        PageMap(12, 13) = ""
        PageMap(12, 14) = ""

        ' The page is stored before the lookup, so MenuAuxButton and ConfigureColours see the same
        ' page that is being drawn.
        auxmenuPage = newauxMenuPage


        ' Each count matches the number of real labels in that page's row. For example, Caps_menu
        ' gives 7, so 1nF through 10uF show and slots 7 to 14 are hidden. A page not listed here
        ' shows all 15 slots.
        If auxmenuPage = MainForm.auxmenuPages.TC_menu Then
            noGridButtons = 11
        ElseIf auxmenuPage = MainForm.auxmenuPages.Freq_menu Then
            noGridButtons = 8
        ElseIf auxmenuPage = MainForm.auxmenuPages.Ohms_menu Then
            noGridButtons = 12
        ElseIf auxmenuPage = MainForm.auxmenuPages.Ind_menu Then
            noGridButtons = 8
        ElseIf auxmenuPage = MainForm.auxmenuPages.Caps_menu Then
            noGridButtons = 7
        ElseIf auxmenuPage = MainForm.auxmenuPages.InsR_menu Then
            noGridButtons = 10
        ElseIf auxmenuPage = MainForm.auxmenuPages.InsV_menu Then
            noGridButtons = 5
        ElseIf auxmenuPage = MainForm.auxmenuPages.Cont_menu Then
            noGridButtons = 6

        ElseIf auxmenuPage = MainForm.auxmenuPages.Passive_PRT_Menu Then
            noGridButtons = 8
        ElseIf auxmenuPage = MainForm.auxmenuPages.Simulated_PRT_Menu Then
            noGridButtons = 5
        ElseIf auxmenuPage = MainForm.auxmenuPages.workstationVMeas Then
            noGridButtons = 3
        ElseIf auxmenuPage = MainForm.auxmenuPages.EA008Current Then
            noGridButtons = 5
        ElseIf auxmenuPage = MainForm.auxmenuPages.EA008Voltage Then
            noGridButtons = 6
        Else
            noGridButtons = noItems
        End If

        ' Any exception in the loop is caught and reported in a message. panelAux.Visible is then
        ' not set, so the grid stays as it was.
        Try
            For k = 0 To auxmenuButtons.Length - 1

                auxmenuButtons(k).Text = PageMap(auxmenuPage, k)
                If k < noGridButtons Then
                    ' In four-wire ohms mode, at most 8 slots are shown whatever the page. For
                    ' example, Ohms_menu with noGridButtons 12 shows only 0Ω through 100kΩ (slots
                    ' 0 to 7).
                    If ohms_Mode = OhmsMode.FourWire Then
                        If k < 8 Then
                            auxmenuButtons(k).Visible = True
                        Else
                            auxmenuButtons(k).Visible = False
                        End If
                    Else
                        auxmenuButtons(k).Visible = True
                    End If
                Else
                    auxmenuButtons(k).Visible = False
                End If
                ' Each button is repainted straight away so its new label and visibility show
                ' before the panel is revealed.
                auxmenuButtons(k).Refresh()

            Next

            ' Relabelling also reveals the grid, which is why callers that only want new text
            ' check panelAux.Visible first.
            panelAux.Visible = True

        Catch
            FormMessage.ShowMessage("Error loading aux menu descriptions.")
        End Try

    End Sub

#End Region

    Private Sub InitialiseMenu()

        ''''''''''''''''''''''''''''''''''''''''
        ' Creates the soft key buttons
        ''''''''''''''''''''''''''''''''''''''''
        Dim f As Integer

        ' All soft keys are recreated on each call. The old buttons are removed from the panel and
        ' replaced in menuButtons, the old ones are disposed, and the Click handler is attached
        ' only to the new ones.
        panelFunctions.Controls.Clear()
        ' The old buttons are removed from the panel first and then disposed. DisposeButtons skips
        ' empty slots, so this also works on the first call, before any button exists.
        DisposeButtons(menuButtons)

        For f = 0 To menuButtons.Length - 1
            Dim b As New GradientFillButton(12)
            menuButtons(f) = b
            ' The mono scheme uses fixed grey colours. Otherwise the colours come from the theme
            ' fields buttonColour, buttonHighlightColour and buttonTextColour.
            If UseMonoColours = True Then
                b.StartColor = System.Drawing.Color.Gainsboro
                b.EndColor = System.Drawing.Color.DarkGray
                b.ForeColor = System.Drawing.Color.Black
            Else
                b.StartColor = buttonColour
                b.EndColor = buttonHighlightColour
                b.ForeColor = buttonTextColour
            End If
            ' The loop variable f is declared outside the loop and shared by every pass, so a
            ' lambda that captured f would see its final value. The copy idx gives each handler
            ' its own slot number.
            Dim idx As Integer = f
            AddHandler b.Click, Sub(s, a) MenuButton(idx)
            b.Left = softkeyLeft
            ' Keys are stacked down the panel. For example, slot 2 sits at softkeyTop + 2 ×
            ' softkeyVerticalSpacing.
            b.Top = softkeyTop + (f * softkeyVerticalSpacing)
            b.Width = softkeyWidth
            b.Height = softkeyHeight

            panelFunctions.Controls.Add(b)
        Next
    End Sub

    ''' <summary>
    ''' Adds a help button at a fixed place in PanelStatus (left 503, top 5, 140 by 50). Its colours
    ''' always come from the theme fields, even when UseMonoColours is set.
    ''' </summary>
    Public Sub InitialiseHelpButton()
        Dim newHelpButton As New GradientFillButton(12)
        newHelpButton.StartColor = buttonColour
        newHelpButton.EndColor = buttonHighlightColour
        newHelpButton.ForeColor = buttonTextColour

        newHelpButton.Left = 503
        newHelpButton.Top = 5
        newHelpButton.Width = 140
        newHelpButton.Height = 50
        newHelpButton.Text = File_io.translate("Help")


        If Settings.selected_language <> "" And LCase(Settings.selected_language) <> "english" Then
            ' A new local font is made here, separate from the shared softkeyFont field used by
            ' SetMenuPage.
            Dim softkeyFont As New Font("Meiryo", 12, FontStyle.Regular)
            newHelpButton.Font = softkeyFont
        End If

        AddHandler newHelpButton.Click, AddressOf ButtonHelp
        Me.PanelStatus.Controls.Add(newHelpButton)
    End Sub

    ''' <summary>
    ''' Opens the connection diagram for the present range. The first matching category wins, and
    ''' anything unmatched gets the voltage diagram.
    ''' </summary>
    Private Function ButtonHelp() As Boolean
        ' The help form is shown first, and its picture and heading are set from the range
        ' afterwards. Any exception is swallowed, and the function then returns its default False.
        Try
            Dim helpscreen As New FormHelp(calibrator, serialInput)
            helpscreen.Show()
            helpscreen.Refresh()
            Dim r As Integer = calibrator.Range
            Dim diagram As String = "voltage", heading As String = "Voltage"
            ' The voltage branch is empty because diagram and heading already start with the
            ' voltage values.
            If isVoltageRange(r) Then
            ElseIf isCurrentRange(r) Then
                ' AC current ranges up to 35 and DC current ranges up to 15 use the low current
                ' diagram.
                If (isACRange(r) And r <= 35) Or (Not isACRange(r) And r <= 15) Then diagram = "current_low" : heading = "Low Current" Else diagram = "current_high" : heading = "High Current"
            ElseIf isResistanceRange(r) Then
                ' For example, with r = 20, an AC current range is at most 35 and gets the low
                ' current diagram, while a DC current range is above 15 and gets the high current
                ' one.
                If Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire Then diagram = "ohms_4_wire" : heading = "4-Wire Resistance" Else diagram = "ohms_2_wire" : heading = "2-Wire Resistance"
            ElseIf isCapacitanceRange(r) Then
                diagram = "capacitance" : heading = "Capacitance"
            ElseIf isInductanceRange(r) Then
                diagram = "inductance" : heading = "Inductance"
            ElseIf isPWMRange(r) Then
                diagram = "pwm" : heading = "Pulse Width Modulation / Duty Cycle"
            ElseIf isFrequencyRange(r) Then
                diagram = "frequency" : heading = "Frequency"
            ElseIf isRPMRange(r) Then
                diagram = "tacho" : heading = "Tachometer"
            ElseIf isThermocoupleRange(r) Then
                diagram = "thermo" : heading = "Thermocouple Simulation"
            End If
            ' The image name is "connections_" plus the key, for example
            ' "connections_ohms_4_wire".
            helpscreen.picture = "connections_" & diagram
            ' The heading is translated together with its suffix, for example "Capacitance
            ' Connection Diagram".
            helpscreen.SetHeading(translate(heading & " Connection Diagram"))
        Catch e As Exception
        End Try
    End Function


    ''' <summary>
    ''' Disposes the buttons a rebuild replaces. Slots not yet filled are Nothing and are skipped.
    ''' </summary>
    Private Shared Sub DisposeButtons(ByVal oldButtons As Control())
        For Each oldButton As Control In oldButtons
            If oldButton IsNot Nothing Then oldButton.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Lays the aux buttons out seven to a row, each 80 wide with a 10 pixel gap, and rows 70 apart
    ''' starting 10 from the top. The first column starts at left 80, not 0.
    ''' </summary>
    Private Sub InitialiseAuxMenu()
        '''''''''''''''''''''''''''''''''''''''''''''
        'Creates new buttons for the Aux function menu page - one for each function
        '''''''''''''''''''''''''''''''''''''''''''''

        Dim i As Integer
        Dim nextButton_Top As Integer
        Dim nextButton_Left As Integer
        Dim GridSpacing As Integer = 80

        ' The aux grid is rebuilt from scratch and the old buttons are disposed. auxButtonList is
        ' replaced by a new list holding the same new buttons that are stored in auxmenuButtons.
        panelAux.Controls.Clear()
        ' The old aux buttons leave the panel before they are disposed, matching InitialiseMenu.
        ' Empty slots on the first call are skipped.
        DisposeButtons(auxmenuButtons)

        ' A fresh list is made here, so it never keeps references to the disposed buttons.
        auxButtonList = New List(Of GradientFillButton)

        nextButton_Left = GridSpacing
        nextButton_Top = 0

        For i = 0 To auxmenuButtons.Length - 1
            Dim c As New GradientFillButton(12)
            auxmenuButtons(i) = c

            ' A new row starts at indices 7, 14 and so on. For example, i = 8 lands in row 1,
            ' column 1: Left = 80 + 90 = 170 and Top = 1 × 70 + 10 = 80.
            If i > 0 And (i Mod 7) = 0 Then
                nextButton_Top += 1
                nextButton_Left = GridSpacing

            End If

            If UseMonoColours = True Then
                c.StartColor = System.Drawing.Color.Gainsboro
                c.EndColor = System.Drawing.Color.DarkGray
                c.ForeColor = System.Drawing.Color.Black
            Else
                c.StartColor = buttonColour
                c.EndColor = buttonHighlightColour
                c.ForeColor = buttonTextColour
            End If

            ' Each handler gets its own copy of the index for the same reason as in
            ' InitialiseMenu, because i is shared across loop passes.
            Dim idx As Integer = i
            AddHandler c.Click, Sub(s, a) MenuAuxButton(idx)
            c.Left = nextButton_Left
            c.Top = (nextButton_Top * 70) + 10
            c.Width = 80
            c.Height = 50
            panelAux.Controls.Add(c)
            ' auxButtonList holds the same button objects as auxmenuButtons, in the same order.
            Me.auxButtonList.Add(c)
            nextButton_Left += 80 + 10
        Next
    End Sub

End Class
