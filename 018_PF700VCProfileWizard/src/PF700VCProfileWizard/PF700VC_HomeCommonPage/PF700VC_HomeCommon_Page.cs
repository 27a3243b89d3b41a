/*
 * Wizard page that edits a drive's homing, feedback, bus-regulation, digital I/O and starting-step
 * settings by binding its controls to cached parameters held by the owning wizard. OnLoad sets
 * label tooltips, subscribes to cached-parameter change events and runs every update routine once.
 * After that, those events and the control change handlers keep enable states, warnings and the
 * homing description in step. The six digital-input selections are checked against four static
 * rule tables indexed by DigitalInEnums value, and the warnings pile up on each combo box's
 * AuxiliaryError. The starting step has no bound parameter, so the page packs it into the low five
 * bits of parameter 705 itself and adds that parameter to the pending, applied and write lists.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using PF700VCProfileWizard;
using SylaTec;
using ZenmeTro;

namespace PF700VCProfileWizard.PF700VC_HomeCommonPage
{
    /// <summary>
    /// Inherits WizardPage and relies on its Wizard being a PF700VC_ProfileWizard for the
    /// step-legality checks and the speed-unit lookup.
    /// </summary>
    public class PF700VC_HomeCommon_Page : WizardPage
    {
        // Starting Step parameter
        const int m_nStartStepParam = 705;

        /// <summary>
        /// Compared with the internal value of parameter 190 in UpdateDigitalInErrors; any value
        /// other than Unipolar turns on the bipolar direction warnings.
        /// </summary>
        protected enum DirectionMode
        {
            Unipolar = 0,
            Bipolar = 1,
            RevDisable = 2,
        }

        /// <summary>
        /// Internal values of the parameter bound to FeedbackSelectComboBox. Only Encoder enables
        /// the encoder PPR and count-per-unit controls, and only Encoder or SlipComp avoids the
        /// vector-control warning.
        /// </summary>
        public enum FeedbackSelectEnums
        {
            OpenLoop = 0,
            SlipComp = 1,
            Encoder = 3,
            Simulator = 5,
        }

        /// <summary>
        /// Z-channel choices: PulseInput and PulseCheck select one homing description, MarkerInput
        /// and MarkerCheck another.
        /// </summary>
        protected enum EncoderZChanEnums
        {
            PulseInput=0,
            PulseCheck=1,
            MarkerInput=2,
            MarkerCheck=3,
        }

        /// <summary>
        /// Any bus regulation mode other than DynamicBrake puts a warning on BusRegModeAComboBox.
        /// </summary>
        protected enum BusRegModeEnums
        {
            Disabled = 0,
            AdjustFreq = 1,
            DynamicBrake = 2,
            BothDB1st = 3,
            BothFrq1st = 4,
        }

        /// <summary>
        /// Only None puts a warning on DBResTypeComboBox.
        /// </summary>
        protected enum DBResistorEnums
        {
            InternalRes = 0,
            ExternalRes = 1,
            None = 2,
        }

        /// <summary>
        /// Each value is also the row index into the four static rule tables, so every table needs
        /// exactly one row for each value from 0 to 57.
        /// </summary>
        public enum DigitalInEnums
        {
            NotUsed = 0,
            Enable = 1,
            ClearFaults = 2,
            AuxFault = 3,
            Stop_CF = 4,
            Start = 5,
            ForwardReverse = 6,
            Run = 7,
            RunForward = 8,
            RunReverse = 9,
            Jog_1 = 10,
            JogForward = 11,
            JogReverse = 12,
            StopModeB = 13,
            BusRegModB = 14,
            SpeedSel_1 = 15,
            SpeedSel_2 = 16,
            SpeedSel_3 = 17,
            Auto_Manual = 18,
            Local = 19,
            Acc2_Dec2 = 20,
            Accel_2 = 21,
            Decel_2 = 22,
            MOP_Inc = 23,
            MOP_Dec = 24,
            Excl_Link = 25,
            PI_Enable = 26,
            PI_Hold = 27,
            PI_Reset = 28,
            PwrLossLvl = 29,
            PrechargeEn = 30,
            Spd_Trq_Sel_1 = 31,
            Spd_Trq_Sel_2 = 32,
            Spd_Trq_Sel_3 = 33,
            Jog_2 = 34,
            PI_Invert = 35,
            Torq_Setpt_1 = 36,
            Flt_MicroPos = 37,
            FastStop = 38,
            DecelLimit = 39,
            EndLimit = 40,
            UserSet_Sel_1 = 41,
            UserSet_Sel_2 = 42,
            RunLevel = 43,
            RunFwdLevel = 44,
            RunRevLevel = 45,
            Run_w_Comm = 46,
            HoldStep = 47,
            RedefinePos = 48,
            FindHome = 49,
            HomeLimit = 50,
            VelOverride = 51,
            PosSel_1 = 52,
            PosSel_2 = 53,
            PosSel_3 = 54,
            PosSel_4 = 55,
            PosSel_5 = 56,
            ProfInput = 57,
        }
        
        /// <summary>
        /// Holds the same six digital-input boxes, in the same order, as DigInComboBoxes; it is
        /// filled in OnLoad and read by the homing and starting-step checks.
        /// </summary>
        SylaTec.ParameterComboBox[] m_DigInCBs;
        /// <summary>
        /// Filled in the constructor; NumSelected and UpdateDigitalInErrors iterate this array.
        /// </summary>
        SylaTec.ParameterComboBox[] DigInComboBoxes;

        /// <summary>
        /// For each function code, the largest number of terminals that may select it; -1 means no
        /// limit is checked.
        /// </summary>
        static int[] DigIn_MaxNumSelected;
        /// <summary>
        /// For each function code, the codes that may not be selected at the same time; a row of {
        /// -1 } means none.
        /// </summary>
        static int[][] DigIn_MultiConflict;
        /// <summary>
        /// For each function code, the codes that must also be selected on some terminal; a row of
        /// { -1 } means none.
        /// </summary>
        static int[][] DigIn_RequiredTogether;
        /// <summary>
        /// For each function code, 1 marks a code that draws a warning when the direction mode is
        /// not Unipolar.
        /// </summary>
        static int[] DigIn_BipolarConflict;

        /// <summary>
        /// Builds the rule tables once for all instances. Rows are indexed by DigitalInEnums value,
        /// so a code added to the enum needs a matching row at the same index in each table,
        /// because UpdateDigitalInErrors walks every index up to each table's length.
        /// </summary>
        static PF700VC_HomeCommon_Page()
        {
            DigIn_MaxNumSelected = new int[]
            {
                -1,       // 0:NotUsed
                -1,       // 1:Enable
                -1,       // 2:ClearFaults
                -1,       // 3:Aux Fault
                -1,       // 4:Stop CF
                -1,       // 5:Start
                1,        // 6:FWD_REV
                1,        // 7:RUN
                1,        // 8:RUN FWD
                1,        // 9:RUN REV
                -1,       // 10:Jog 1
                1,        // 11:JOG FWD
                1,        // 12:JOG REV
                1,        // 13:STOP MODE B
                1,        // 14:BUS REG B
                1,        // 15:Speed Sel 1
                1,        // 16:Speed Sel 2
                1,        // 17:Speed Sel 3
                -1,       // 18:A / M
                -1,       // 19:LOCAL
                1,        // 20:ACC/DEC2
                1,        // 21:Accel_2
                1,        // 22:Decel_2
                -1,       // 23:UP
                -1,       // 24:DOWN
                -1,       // 25:EXCL LINK
                -1,       // 26:PI EN
                -1,       // 27:PI HOLD
                -1,       // 28:PI RESET
                -1,       // 29:PwrLoss Level
                -1,       // 30:PRECHRGEen
                -1,       // 31:SPD/TRQ Sel 1
                -1,       // 32:SPD/TRQ Sel 2
                -1,       // 33:SPD/TRQ Sel 3
                -1,       // 34:Jog 2
                -1,       // 35:PI INVERT
                -1,       // 36:Torque Setpoint 1
                -1,       // 37:Flt Micro Pos
                -1,       // 38:FSTOP
                -1,       // 39:Accel/Decel Limit
                -1,       // 40:End Limit
                -1,       // 41:User Set Sel 1
                -1,       // 42:User Set Sel 2
                -1,       // 43:RUN LEVEL
                -1,       // 44:RUN FWD LEVEL
                -1,       // 45:RUN REV LEVEL
                -1,       // 46:Run Type LEVEL
                -1,       // 47:Hold Step
                -1,       // 48:Redefine Pos
                -1,       // 49:Find Home
                -1,       // 50:Home Limit
                -1,       // 51:Velocity Override
                -1,       // 52:Position Select 1
                -1,       // 53:Position Select 2
                -1,       // 54:Position Select 3
                -1,       // 55:Position Select 4
                -1,       // 56:Position Select 5
                -1        // 57:Profile Input
            };

            // Fifty-eight rows, one for each code from 0 to 57. Only rows 5 to 12 and 20 to 22
            // hold conflicts, and each pair listed here also appears in the other code's row. As a
            // result, both terminals of a clashing pair get a warning.
            DigIn_MultiConflict = new int[58][];
            DigIn_MultiConflict[0] = new int[] { -1 };  // not used
            DigIn_MultiConflict[1] = new int[] { -1 };  // enable
            DigIn_MultiConflict[2] = new int[] { -1 };  // Clear Fault
            DigIn_MultiConflict[3] = new int[] { -1 };  // aux fault
            DigIn_MultiConflict[4] = new int[] { -1 };  // stop cf
            DigIn_MultiConflict[5] = new int[] { 7, 8, 9, 11, 12 };  // Start
            DigIn_MultiConflict[6] = new int[] { 11, 12, 8, 9 };  // fwd/rev direction [after fwd and rev removed]
            DigIn_MultiConflict[7] = new int[] { 5, 8, 9, 11, 12 };  // run start [after fwd and rev removed]
            DigIn_MultiConflict[8] = new int[] { 5, 7, 6 };  // run fwd
            DigIn_MultiConflict[9] = new int[] { 5, 7, 6 };  // run rev
            DigIn_MultiConflict[10] = new int[] { 11, 12 };  // jog1
            DigIn_MultiConflict[11] = new int[] { 10, 6, 5, 7 };  // jog fwd
            DigIn_MultiConflict[12] = new int[] { 10, 6, 5, 7 };  // jog rev
            DigIn_MultiConflict[13] = new int[] { -1 };  // stop mode b
            DigIn_MultiConflict[14] = new int[] { -1 };  // bus reg  b
            DigIn_MultiConflict[15] = new int[] { -1 };  // sspeed 1
            DigIn_MultiConflict[16] = new int[] { -1 };  // speed 2
            DigIn_MultiConflict[17] = new int[] { -1 };  // speed 3
            DigIn_MultiConflict[18] = new int[] { -1 };  // auto/man
            DigIn_MultiConflict[19] = new int[] { -1 };  // local
            DigIn_MultiConflict[20] = new int[] { 21, 22 };  // acc2/dec2
            DigIn_MultiConflict[21] = new int[] { 20 };  // accel2
            DigIn_MultiConflict[22] = new int[] { 20 };  // decel2
            DigIn_MultiConflict[23] = new int[] { -1 };  // reg_pot up
            DigIn_MultiConflict[24] = new int[] { -1 };  // reg_pot down
            DigIn_MultiConflict[25] = new int[] { -1 };  // excl link
            DigIn_MultiConflict[26] = new int[] { -1 };  // pi en
            DigIn_MultiConflict[27] = new int[] { -1 };  // pi hold
            DigIn_MultiConflict[28] = new int[] { -1 };  // pi reset
            DigIn_MultiConflict[29] = new int[] { -1 };  // power loss level
            DigIn_MultiConflict[30] = new int[] { -1 };  // DCBus Chrg
            DigIn_MultiConflict[31] = new int[] { -1 };  // st reg 1 [no longer versioned]
            DigIn_MultiConflict[32] = new int[] { -1 };  // st reg 2 [no longer versioned]
            DigIn_MultiConflict[33] = new int[] { -1 };  // st reg 3 [no longer versioned]
            DigIn_MultiConflict[34] = new int[] { -1 };  // new
            DigIn_MultiConflict[35] = new int[] { -1 };  // PI Invert
            DigIn_MultiConflict[36] = new int[] { -1 };  // torque sel 1
            DigIn_MultiConflict[37] = new int[] { -1 };  // flt micropos
            DigIn_MultiConflict[38] = new int[] { -1 };  // fstop
            DigIn_MultiConflict[39] = new int[] { -1 };  // accel/decel limit
            DigIn_MultiConflict[40] = new int[] { -1 };  // end limit
            DigIn_MultiConflict[41] = new int[] { -1 };  // user set sel_1
            DigIn_MultiConflict[42] = new int[] { -1 };  // user set sel_2
            DigIn_MultiConflict[43] = new int[] { -1 };  // run level
            DigIn_MultiConflict[44] = new int[] { -1 };  // run fwd level
            DigIn_MultiConflict[45] = new int[] { -1 };  // run rev level
            DigIn_MultiConflict[46] = new int[] { -1 };  // run type level
            DigIn_MultiConflict[47] = new int[] { -1 };  // hold step
            DigIn_MultiConflict[48] = new int[] { -1 };  // redefine pos
            DigIn_MultiConflict[49] = new int[] { -1 };  // find home
            DigIn_MultiConflict[50] = new int[] { -1 };  // home limit
            DigIn_MultiConflict[51] = new int[] { -1 };  // velocity override
            DigIn_MultiConflict[52] = new int[] { -1 };  // position select 1
            DigIn_MultiConflict[53] = new int[] { -1 };  // position select 2
            DigIn_MultiConflict[54] = new int[] { -1 };  // position select 3
            DigIn_MultiConflict[55] = new int[] { -1 };  // position select 4
            DigIn_MultiConflict[56] = new int[] { -1 };  // position select 5
            DigIn_MultiConflict[57] = new int[] { -1 };  // profile input

            // Only row 5 (Start) names a partner, code 4 (Stop_CF). When Start is selected without
            // it, the first Start terminal gets a RequiresAnother warning.
            DigIn_RequiredTogether = new int[58][];
            DigIn_RequiredTogether[0] = new int[] { -1 };  // not used
            DigIn_RequiredTogether[1] = new int[] { -1 };  // enable
            DigIn_RequiredTogether[2] = new int[] { -1 };  // Clear Fault
            DigIn_RequiredTogether[3] = new int[] { -1 };  // aux fault
            DigIn_RequiredTogether[4] = new int[] { -1 };  // stop cf
            DigIn_RequiredTogether[5] = new int[] { 4 };  // Start
            DigIn_RequiredTogether[6] = new int[] { -1 };  // fwd/rev direction
            DigIn_RequiredTogether[7] = new int[] { -1 };  // run start
            DigIn_RequiredTogether[8] = new int[] { -1 };  // run fwd
            DigIn_RequiredTogether[9] = new int[] { -1 };  // run rev
            DigIn_RequiredTogether[10] = new int[] { -1 };  // jog1
            DigIn_RequiredTogether[11] = new int[] { -1 };  // jog fwd
            DigIn_RequiredTogether[12] = new int[] { -1 };  // jog rev
            DigIn_RequiredTogether[13] = new int[] { -1 };  // stop mode b
            DigIn_RequiredTogether[14] = new int[] { -1 };  // bus reg  b
            DigIn_RequiredTogether[15] = new int[] { -1 };  // sspeed 1
            DigIn_RequiredTogether[16] = new int[] { -1 };  // speed 2
            DigIn_RequiredTogether[17] = new int[] { -1 };  // speed 3
            DigIn_RequiredTogether[18] = new int[] { -1 };  // auto/man
            DigIn_RequiredTogether[19] = new int[] { -1 };  // local
            DigIn_RequiredTogether[20] = new int[] { -1 };  // acc2/dec2
            DigIn_RequiredTogether[21] = new int[] { -1 };  // accel2
            DigIn_RequiredTogether[22] = new int[] { -1 };  // decel2
            DigIn_RequiredTogether[23] = new int[] { -1 };  // reg_pot up
            DigIn_RequiredTogether[24] = new int[] { -1 };  // reg_pot down
            DigIn_RequiredTogether[25] = new int[] { -1 };  // excl link
            DigIn_RequiredTogether[26] = new int[] { -1 };  // pi en
            DigIn_RequiredTogether[27] = new int[] { -1 };  // pi hold
            DigIn_RequiredTogether[28] = new int[] { -1 };  // pi reset
            DigIn_RequiredTogether[29] = new int[] { -1 };  // power loss level
            DigIn_RequiredTogether[30] = new int[] { -1 };  // DCBus Chrg
            DigIn_RequiredTogether[31] = new int[] { -1 };  // st reg 1 [no longer versioned]
            DigIn_RequiredTogether[32] = new int[] { -1 };  // st reg 2 [no longer versioned]
            DigIn_RequiredTogether[33] = new int[] { -1 };  // st reg 3 [no longer versioned]
            DigIn_RequiredTogether[34] = new int[] { -1 };  // new
            DigIn_RequiredTogether[35] = new int[] { -1 };  // PI Invert
            DigIn_RequiredTogether[36] = new int[] { -1 };  // torque sel 1
            DigIn_RequiredTogether[37] = new int[] { -1 };  // flt micropos
            DigIn_RequiredTogether[38] = new int[] { -1 };  // fstop
            DigIn_RequiredTogether[39] = new int[] { -1 };  // accel/decel limit
            DigIn_RequiredTogether[40] = new int[] { -1 };  // end limit
            DigIn_RequiredTogether[41] = new int[] { -1 };  // user set sel_1
            DigIn_RequiredTogether[42] = new int[] { -1 };  // user set sel_2
            DigIn_RequiredTogether[43] = new int[] { -1 };  // run level
            DigIn_RequiredTogether[44] = new int[] { -1 };  // run fwd level
            DigIn_RequiredTogether[45] = new int[] { -1 };  // run rev level
            DigIn_RequiredTogether[46] = new int[] { -1 };  // run type level
            DigIn_RequiredTogether[47] = new int[] { -1 };  // hold step
            DigIn_RequiredTogether[48] = new int[] { -1 };  // redefine pos
            DigIn_RequiredTogether[49] = new int[] { -1 };  // find home
            DigIn_RequiredTogether[50] = new int[] { -1 };  // home limit
            DigIn_RequiredTogether[51] = new int[] { -1 };  // velocity override
            DigIn_RequiredTogether[52] = new int[] { -1 };  // position select 1
            DigIn_RequiredTogether[53] = new int[] { -1 };  // position select 2
            DigIn_RequiredTogether[54] = new int[] { -1 };  // position select 3
            DigIn_RequiredTogether[55] = new int[] { -1 };  // position select 4
            DigIn_RequiredTogether[56] = new int[] { -1 };  // position select 5
            DigIn_RequiredTogether[57] = new int[] { -1 };  // profile input

            // Codes 6, 8, 9, 11 and 12 carry a 1; every other entry is -1.
            DigIn_BipolarConflict = new int[]
            {
                -1,  // 0:NotUsed
                -1,  // 1:Enable
                -1,  // 2:ClearFaults
                -1,  // 3:Aux Fault
                -1,  // 4:Stop CF
                -1,  // 5:Start
                1,   // 6:FWD_REV
                -1,  // 7:RUN
                1,   // 8:RUN FWD
                1,   // 9:RUN REV
                -1,  // 10:Jog 1
                1,   // 11:JOG FWD
                1,   // 12:JOG REV
                -1,  // 13:STOP MODE B
                -1,  // 14:BUS REG B
                -1,  // 15:Speed Sel 1
                -1,  // 16:Speed Sel 2
                -1,  // 17:Speed Sel 3
                -1,  // 18:A / M
                -1,  // 19:LOCAL
                -1,  // 20:ACC/DEC2
                -1,  // 21:Accel_2
                -1,  // 22:Decel_2
                -1,  // 23:UP
                -1,  // 24:DOWN
                -1,  // 25:EXCL LINK
                -1,  // 26:PI EN
                -1,  // 27:PI HOLD
                -1,  // 28:PI RESET
                -1,  // 29:PwrLoss Level
                -1,  // 30:PRECHRGEen
                -1,  // 31:SPD/TRQ Sel 1
                -1,  // 32:SPD/TRQ Sel 2
                -1,  // 33:SPD/TRQ Sel 3
                -1,  // 34:Jog 2
                -1,  // 35:PI INVERT
                -1,  // 36:Torque Setpoint 1
                -1,  // 37:Flt Micro Pos
                -1,  // 38:FSTOP
                -1,  // 39:Accel/Decel Limit
                -1,  // 40:End Limit
                -1,  // 41:User Set Sel 1
                -1,  // 42:User Set Sel 2
                -1,  // 43:RUN LEVEL
                -1,  // 44:RUN FWD LEVEL
                -1,  // 45:RUN REV LEVEL
                -1,  // 46:Run Type LEVEL
                -1,  // 47:Hold Step
                -1,  // 48:Redefine Pos
                -1,  // 49:Find Home
                -1,  // 50:Home Limit
                -1,  // 51:Velocity Override
                -1,  // 52:Position Select 1
                -1,  // 53:Position Select 2
                -1,  // 54:Position Select 3
                -1,  // 55:Position Select 4
                -1,  // 56:Position Select 5
                -1   // 57:Profile Input
            };
        }

        /// <summary>
        /// Floating text window toggled by ShowHomingDetailButton; UpdateHomingDescText rewrites
        /// its Text even while it is hidden.
        /// </summary>
        private DescriptionForm m_HomingDescription = new DescriptionForm();
        /// <summary>
        /// Unit calculator dialog, kept until the next button click or until the page is disposed;
        /// both of those dispose it.
        /// </summary>
        private UnitCalcTool m_UCT;
        PF700VC_ProfileWizard m_ProfileWizard;
        /// <summary>
        /// Set once Minimum and Maximum of StartingStepNumericUpDown already equal 1 and 16; after
        /// that, UpdateStartStepMinMax returns at once.
        /// </summary>
        private bool m_bGoodStartStepMinMax = false;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Builds the controls, then fills DigInComboBoxes in input order 1 to 6.
        /// </summary>
        public PF700VC_HomeCommon_Page()
        {
            InitializeComponent();
            DigInComboBoxes = new ParameterComboBox[]
            {
                DigitalIn1ComboBox,
                DigitalIn2ComboBox, 
                DigitalIn3ComboBox, 
                DigitalIn4ComboBox, 
                DigitalIn5ComboBox, 
                DigitalIn6ComboBox
            };
        }

        /// <summary>
        /// m_DigInCBs is filled before base.OnLoad and before the design-mode return, so it is set
        /// even in the designer. Everything after that return needs the live Wizard and its cached
        /// parameters.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            m_DigInCBs = new ParameterComboBox[]
                {
                    DigitalIn1ComboBox,
                    DigitalIn2ComboBox, 
                    DigitalIn3ComboBox, 
                    DigitalIn4ComboBox, 
                    DigitalIn5ComboBox, 
                    DigitalIn6ComboBox
                };
            
            base.OnLoad(e);

            if (DesignMode)
                return;

            // Kept for the step-legality check and the speed-unit lookup, which both need the
            // profile wizard's StepsInformation.
            m_ProfileWizard = Wizard as PF700VC_ProfileWizard;

            ParameterComboBox[] cbs;
            Label[] lbls;
            ParameterTextBox[] tbs;
            Label[] tlbs;
            int pnum;
            int i;

            // Fill tooltips
            cbs = new ParameterComboBox[] 
            { 
                FeedbackSelectComboBox,
                EncoderZChanComboBox,
                DigitalIn1ComboBox, 
                DigitalIn2ComboBox, 
                DigitalIn3ComboBox,
                DigitalIn4ComboBox,
                DigitalIn5ComboBox,
                DigitalIn6ComboBox,
                DigitalOut1ComboBox, 
                DigitalOut2ComboBox, 
                DigitalOut3ComboBox,
                BusRegModeAComboBox,
                DBResTypeComboBox
            };
            // Paired by index with cbs: lbls[i] gets the tooltip for the parameter bound to
            // cbs[i], so both arrays must keep the same length and order.
            lbls = new Label[] 
            { 
                FeedbackSelectLabel,
                EncoderZChanLabel,
                DigitalIn1Label, 
                DigitalIn2Label, 
                DigitalIn3Label, 
                DigitalIn4Label,
                DigitalIn5Label,
                DigitalIn6Label,
                DigitalOut1Label, 
                DigitalOut2Label, 
                DigitalOut3Label,
                BusRegModeALabel,
                DBResTypeLabel
            };
            // Each tooltip reads "[P<number> - <name>]", with the name taken from the cached
            // parameter on port 0; for FeedbackSelectComboBox the text starts "[P80 - ".
            for (i = 0; i < cbs.Length; ++i)
            {
                pnum = cbs[i].ParameterNumber;
                Wizard.WizardToolTip.SetToolTip(lbls[i], "[P" + pnum.ToString() + " - " + Wizard.GetCachedParameter(0, pnum).pi.strName + "]");
            }

            tbs = new ParameterTextBox[] 
            { 
                FindHomeSpeedTextBox,
                FindHomeRampTextBox,
                RegenPwrLmtTextBox,
                NegTorqLmtTextBox,
                EncPPRTextBox,
                CountPerUnitTextBox
            };
            // Same index pairing as above, this time with the parameter text boxes.
            tlbs = new Label[] 
            { 
                FindHomeSpeedLabel,
                FindHomeRampLabel,
                RegenPwrLmtLabel,
                NegTorqLmtLabel,
                EncPPRLabel,
                CountPerUnitLabel
            };
            for (i = 0; i < tbs.Length; ++i)
            {
                pnum = tbs[i].ParameterNumber;
                Wizard.WizardToolTip.SetToolTip(tlbs[i], "[P" + pnum.ToString() + " - " + Wizard.GetCachedParameter(0, pnum).pi.strName + "]");
            }

            // The starting-step control is not parameter-bound, so its label tooltip is built from
            // m_nStartStepParam directly, and the up-down control gets the two resource texts on
            // separate lines.
            pnum = m_nStartStepParam;
            Wizard.WizardToolTip.SetToolTip(StartingStepLabel, "[P" + pnum.ToString() + " - " + Wizard.GetCachedParameter(0, pnum).pi.strName + "]");
            Wizard.WizardToolTip.SetToolTip(StartingStepNumericUpDown, My.Resources.PF700VC_HomeCommon_Page2.StartStepToolTip + Environment.NewLine + My.Resources.PF700VC_HomeCommon_Page2.StartStepToolTip2);
 
            // Cache the Event
            CachedParameter p;
            // The handlers are attached to the wizard's cached parameters rather than to control
            // events, so they follow the cached value.
            p = Wizard.GetCachedParameter(HomingRadioButton.PortNumber, HomingRadioButton.ParameterNumber);
            p.ParameterValueChangeEvent += new ParameterValueEventHandler(HomingValueChangedEvent);

            // Keeps the floating homing description beside its button while the wizard window
            // moves.
            Wizard.Move += new EventHandler(Wizard_Move);

            p = Wizard.GetCachedParameter(FeedbackSelectComboBox.PortNumber, FeedbackSelectComboBox.ParameterNumber);
            p.ParameterValueChangeEvent += new ParameterValueEventHandler(FeedbackSelectValueChangeEvent);

            p = Wizard.GetCachedParameter(EncoderZChanComboBox.PortNumber, EncoderZChanComboBox.ParameterNumber);
            p.ParameterValueChangeEvent += new ParameterValueEventHandler(EncoderZChanValueChangeEvent);

            int nMinVal;
            int nMaxVal;
            // The count-per-unit limits come from the parameter's own range, but the minimum is
            // raised to at least 1. Example: a parameter minimum of 0 gives a box that accepts 1
            // up to the parameter maximum.
            nMaxVal = Wizard.GetCachedParameter(CountPerUnitTextBox.ParameterID).pi.nMaxValue;
            nMinVal = Wizard.GetCachedParameter(CountPerUnitTextBox.ParameterID).pi.nMinValue;
            nMinVal = Math.Max(nMinVal, 1);
            CountPerUnitTextBox.UserInternalMaxValue = nMaxVal;
            CountPerUnitTextBox.UserInternalMinValue = nMinVal;
            CountPerUnitTextBox.OverrideParameterBounds = true;

            // The calls below bring every derived display into line with the cached values loaded
            // so far.
            UpdateHomingDescText();
            UpdateDigInput_Homing_Errors();

            // Initialized the Starting Step setting display
            UpdateStartStepValue();
            // Setting Value only raises ValueChanged when the value differs, so this explicit call
            // makes sure the step is validated and written back even when the stored step equals
            // the control's initial value.
            UpdateDigInput_StartingStep_Errors();

            // Sets the enable states from the homing bit, then re-runs the feedback handler, whose
            // warning depends on FeedbackSelectComboBox.Enabled.
            UpdateHomingEnabledStuff();

            // Full rule pass over the six digital inputs; DigInSelChanged only repeats it once
            // Wizard.IsLoaded is true.
            UpdateDigitalInErrors();

            // Fire just to make sure everything is updated.
            p = Wizard.GetCachedParameter(FeedbackSelectComboBox.PortNumber, FeedbackSelectComboBox.ParameterNumber);
            // Calls the feedback handler directly, with the current cached value and a null
            // sender, so the encoder controls and the warning match the loaded value even if no
            // change event has fired.
            FeedbackSelectValueChangeEvent(null, new ParameterValueEventArgs(p.Value, p.InternalValue, p.parameterNumber, p.portNumber));

            // update units for Find Home Speed
            UpdateHomeSpeedUnits();
        }

        /// <summary>
        /// Of everything on the page, only the homing description depends on the Z-channel
        /// selection.
        /// </summary>
        private void EncoderZChanValueChangeEvent(object sender, ParameterValueEventArgs e)
        {
            UpdateHomingDescText();
        }

        /// <summary>
        /// Runs from the cached-parameter event and is also called directly from OnLoad and
        /// UpdateHomingEnabledStuff. It reads only e.InternalValue, so direct callers just have to
        /// supply a correct internal value.
        /// </summary>
        private void FeedbackSelectValueChangeEvent(object sender, ParameterValueEventArgs e)
        {
            // Internal value 3 (Encoder) enables the four encoder-related controls; every other
            // value, including 0, 1 and 5, disables them.
            bool bIsEncoder = (e.InternalValue == (int)FeedbackSelectEnums.Encoder);
            EncPPRTextBox.Enabled = bIsEncoder;
            CountPerUnitTextBox.Enabled = bIsEncoder;
            UnitCalcToolButton.Enabled = bIsEncoder;
            EncPPRExampleLabel.Enabled = bIsEncoder;

            // Refreshes the Homing description.
            UpdateHomingDescText();
            // Check to make sure all step modes are compatible, and display warning if changing to a non compatible mode
            m_ProfileWizard.CheckLegalForAllSteps();

            // The warning is only set or cleared under FVC_Vector motor control; under any other
            // control type the existing AuxiliaryError is left as it is.
            if (m_ProfileWizard.StepsInformation.MotorControl == MotorControlTypes.FVC_Vector)
            {
                // Warns when feedback is neither Encoder nor SlipComp and the box is enabled.
                // Because turning homing off disables the box, the warning is cleared then.
                // Example: OpenLoop (0) with homing on gives the warning; OpenLoop with homing off
                // clears it.
                if (e.InternalValue != (int)FeedbackSelectEnums.Encoder && e.InternalValue != (int)FeedbackSelectEnums.SlipComp && FeedbackSelectComboBox.Enabled == true)
                {
                    string sSlipComp;
                    // All three texts come from the device as enum display strings, so the message
                    // follows the device's wording. The first is entry 4 of parameter 53 on this
                    // page's port.
                    DeviceAccessObj.GetEnumText(new ParameterID(this.portNumber, 53, ParameterType.RealParameter), 4, out sSlipComp);

                    string sCurr2Sim;
                    DeviceAccessObj.GetEnumText(FeedbackSelectComboBox.ParameterID, (int)FeedbackSelectEnums.SlipComp, out sCurr2Sim);

                    string sEncoder;
                    DeviceAccessObj.GetEnumText(FeedbackSelectComboBox.ParameterID, (int)FeedbackSelectEnums.Encoder, out sEncoder);

                    // The resource string takes three placeholders, filled in the order the texts
                    // were fetched.
                    FeedbackSelectComboBox.AuxiliaryError = "" + string.Format(My.Resources.PF700VC_HomeCommon_Page2.FdbkToEnc_SlipComp, sSlipComp, sCurr2Sim, sEncoder);

                }
                else
                {
                    FeedbackSelectComboBox.AuxiliaryError = "";
                }
            }
        }

        private void HomingValueChangedEvent(object sender, ParameterValueEventArgs e)
        {
            UpdateHomingEnabledStuff();
        }

        private void UpdateHomingEnabledStuff()
        {
            // Homing is on when bit 17 is set in the parameter bound to HomingRadioButton, the
            // same bit its designer BitNumber names. Example: internal value 0x20000 has the bit
            // set; 0x1FFFF does not.
            bool bEnabled = false;
            if ((Wizard.GetCachedParameter(HomingRadioButton.PortNumber, HomingRadioButton.ParameterNumber).InternalValue & (1<<17)) != 0)
                bEnabled = true;

            FeedbackSelectComboBox.Enabled = bEnabled;
            EncoderZChanComboBox.Enabled = bEnabled;
            FindHomeSpeedTextBox.Enabled = bEnabled;
            FindHomeRampTextBox.Enabled = bEnabled;
            HomingDirNoteLabel.Enabled = bEnabled;

            UpdateHomingDescText();
            UpdateDigInput_Homing_Errors();

            // The feedback handler is re-run after the enable change because its warning test
            // includes FeedbackSelectComboBox.Enabled; the method returns early if the cached
            // parameter is missing.
            CachedParameter p = Wizard.GetCachedParameter(FeedbackSelectComboBox.ParameterID);
            if (p == null)
                return;
            FeedbackSelectValueChangeEvent(null, new ParameterValueEventArgs(p.Value, p.InternalValue, FeedbackSelectComboBox.PortNumber, FeedbackSelectComboBox.ParameterNumber));
        }

        /// <summary>
        /// Toggles the description window: a visible window is hidden, and a hidden one is first
        /// placed under the button, then shown with the wizard as owner.
        /// </summary>
        private void ShowHomingDetailButton_Click(object sender, EventArgs e)
        {
            // Bundled toggle
            if (m_HomingDescription.Visible == true)
            {
                m_HomingDescription.Visible = false;
                return;
            }

            MoveHomingDesc(); // Need to move it to where we want it to be.

            // Passing the wizard as owner makes the window an owned form of the wizard; hiding it
            // keeps the same form instance, which is shown again on the next click.
            m_HomingDescription.Show(Wizard);
        }

        /// <summary>
        /// Both ways of leaving the page hide the description, so it does not stay over other
        /// content.
        /// </summary>
        public override void OnPageUnshow()
        {
            m_HomingDescription.Visible = false;
            base.OnPageUnshow();
        }

        protected override void OnLeave(EventArgs e)
        {
            m_HomingDescription.Visible = false;
            base.OnLeave(e);
        }

        /// <summary>
        /// Repositions only while the window is visible; a hidden window is placed again when it is
        /// next shown.
        /// </summary>
        private void Wizard_Move(object sender, EventArgs e)
        {
            if (m_HomingDescription.Visible == true)
            {
                MoveHomingDesc();
            }
        }

        /// <summary>
        /// Computes a screen point just below the button. The start point holds the wizard's border
        /// width in X, and the button height, its bottom margin and the wizard's non-client height
        /// in Y. The loop then adds the Location of the button and of every parent up to the
        /// top-level form, whose Location is in screen coordinates.
        /// </summary>
        private void MoveHomingDesc()
        {
            Control c = ShowHomingDetailButton;
            Point p;
            Rectangle r = Wizard.Bounds;
            // First time it offsets by the border size and the button hight and its margins, 
            // the next time it does the same point location as the button.
            // I ended up liking this better than having it always center directly above 
            // the button. The second time is easily the best for the use case, even if it 
            // seems not as consistent here.
            p = new Point(r.Width - Wizard.ClientRectangle.Width, c.Height + c.Margin.Bottom + Wizard.Bounds.Height - Wizard.ClientRectangle.Height);

            // Find the position of the button in Desktop coords
            for (; c != null; c = c.Parent)
            {
                // Example: a wizard at (100, 50) with border width 16 and non-client height 39,
                // and a 23-high button with bottom margin 3 at (400, 300) in a page placed at (0,
                // 60) in the wizard. This gives X = 16 + 400 + 0 + 100 = 516 and Y = 23 + 3 + 39 +
                // 300 + 60 + 50 = 475.
                p.X += c.Location.X;
                p.Y += c.Location.Y;
            }

            m_HomingDescription.Location = p;
        }

        /// <summary>
        /// Each click starts a fresh calculator seeded with the current encoder PPR internal value,
        /// after disposing the previous instance.
        /// </summary>
        private void UnitCalcToolButton_Click(object sender, EventArgs e)
        {
            if (m_UCT != null)
            {
                m_UCT.Dispose();
            }
            m_UCT = new UnitCalcTool(this.DeviceAccessObj, Wizard.GetCachedParameter(EncPPRTextBox.PortNumber, EncPPRTextBox.ParameterNumber).InternalValue);

            // Only an OK result copies the calculator's count-per-unit value into the wizard's
            // cached parameter, which the bound text box then reflects; Cancel leaves the
            // parameter unchanged.
            if (m_UCT.ShowDialog(Wizard) == DialogResult.OK)
            {
                Wizard.GetCachedParameter(CountPerUnitTextBox.PortNumber, CountPerUnitTextBox.ParameterNumber).SetInternalValue(
                    m_UCT.GetCachedParameter(CountPerUnitTextBox.PortNumber, CountPerUnitTextBox.ParameterNumber).InternalValue);
            }
        }

        /// <summary>
        /// Shows a warning unless Dynamic Brake (2) is selected; the message names the label and
        /// gives the device's engineering text for value 2.
        /// </summary>
        private void BusRegModeAComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (BusRegModeAComboBox.SelectedEnum == (int)BusRegModeEnums.DynamicBrake)
            {
                Wizard.WizardInfoProvider.SetError(BusRegModeAComboBox, "");
            }
            else
            {
                string sBusReg;
                string sResTyp;

                DeviceAccessObj.ConvertParameterInternalValueToEngineer(this.BusRegModeAComboBox.PortNumber, this.BusRegModeAComboBox.ParameterNumber, (int)BusRegModeEnums.DynamicBrake, out sBusReg);
                DeviceAccessObj.ConvertParameterInternalValueToEngineer(this.DBResTypeComboBox.PortNumber, this.DBResTypeComboBox.ParameterNumber, (int)DBResistorEnums.None, out sResTyp);
                Wizard.WizardInfoProvider.SetError(BusRegModeAComboBox, string.Format(My.Resources.PF700VC_HomeCommon_Page2.OverTravelWarning_Bus, BusRegModeALabel.Text, sBusReg));
            }
        }

        /// <summary>
        /// Shows a warning only when the resistor type is None (2); the message names the label and
        /// gives the device's text for None.
        /// </summary>
        private void DBResTypeComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (DBResTypeComboBox.SelectedEnum != (int)DBResistorEnums.None)
            {
                Wizard.WizardInfoProvider.SetError(DBResTypeComboBox, "");
            }
            else
            {
                string sBusReg;
                string sResTyp;

                DeviceAccessObj.ConvertParameterInternalValueToEngineer(this.BusRegModeAComboBox.PortNumber, this.BusRegModeAComboBox.ParameterNumber, (int)BusRegModeEnums.DynamicBrake, out sBusReg);
                DeviceAccessObj.ConvertParameterInternalValueToEngineer(this.DBResTypeComboBox.PortNumber, this.DBResTypeComboBox.ParameterNumber, (int)DBResistorEnums.None, out sResTyp);
                Wizard.WizardInfoProvider.SetError(DBResTypeComboBox, string.Format(My.Resources.PF700VC_HomeCommon_Page2.OverTravelWarning_DB, DBResTypeLabel.Text, sResTyp));
            }
        }

        /// <summary>
        /// Picks the title and description texts by checking, in order, HomingRadioButton.Checked,
        /// whether feedback is Encoder, and the Z-channel choice. Example: homing on, feedback
        /// Encoder and Z-channel MarkerInput (2) give the HMP_wEnc texts.
        /// </summary>
        private void UpdateHomingDescText()
        {
            if (HomingRadioButton.Checked == false)
            {
                HomingTitleLabel.Text = My.Resources.PF700VC_HomeCommon_Page2.Dis_Home_Title;
                m_HomingDescription.Text = My.Resources.PF700VC_HomeCommon_Page2.Dis_Home_MainText;
                return;
            }

            if (FeedbackSelectComboBox.SelectedEnum != (int)FeedbackSelectEnums.Encoder)
            {
                HomingTitleLabel.Text = My.Resources.PF700VC_HomeCommon_Page2.HLS_woEnc_Title;
                // Each ExtraText resource takes a line break as {0}, and a blank line separates it
                // from the main text.
                m_HomingDescription.Text =
                    My.Resources.PF700VC_HomeCommon_Page2.HLS_woEnc_MainText + Environment.NewLine + Environment.NewLine +
                    string.Format(My.Resources.PF700VC_HomeCommon_Page2.HLS_woEnc_ExtraText, Environment.NewLine);
                return;
            }
            else // Encoder
            {
                // PulseInput (0) and PulseCheck (1) share one text set. Any other value, including
                // the marker choices and -1 when nothing is selected, falls to the else branch.
                if (EncoderZChanComboBox.SelectedEnum == (int)EncoderZChanEnums.PulseCheck || 
                    EncoderZChanComboBox.SelectedEnum == (int)EncoderZChanEnums.PulseInput)
                {
                    HomingTitleLabel.Text = My.Resources.PF700VC_HomeCommon_Page2.HLS_wEnc_Title;
                    m_HomingDescription.Text =
                        My.Resources.PF700VC_HomeCommon_Page2.HLS_wEnc_MainText + Environment.NewLine + Environment.NewLine +
                        string.Format(My.Resources.PF700VC_HomeCommon_Page2.HLS_wEnc_ExtraText, Environment.NewLine);
                    return;
                }
                else
                {
                    HomingTitleLabel.Text = My.Resources.PF700VC_HomeCommon_Page2.HMP_wEnc_Title;
                    m_HomingDescription.Text =
                        My.Resources.PF700VC_HomeCommon_Page2.HMP_wEnc_MainText + Environment.NewLine + Environment.NewLine +
                        string.Format(My.Resources.PF700VC_HomeCommon_Page2.HMP_wEnc_ExtraText, Environment.NewLine);
                    return;
                }
            }
        }

        /// <summary>
        /// With homing enabled, exactly one digital input must be set to HomeLimit (50). The error
        /// sits on DigInSelectionsLabel, not on a combo box. This check takes the bit from the
        /// control's BitNumber, while UpdateHomingEnabledStuff uses a literal shift.
        /// </summary>
        private void UpdateDigInput_Homing_Errors()
        {
            if (((Wizard.GetCachedParameter(HomingRadioButton.PortNumber, HomingRadioButton.ParameterNumber).InternalValue) & (1 << HomingRadioButton.BitNumber)) == 0)
            {
                Wizard.WizardErrorProvider.SetError(DigInSelectionsLabel, "");
                return;
            }

            int nNumSet = 0;
            foreach (ParameterComboBox cb in m_DigInCBs)
            {
                if (cb.SelectedEnum == (int)DigitalInEnums.HomeLimit)
                    ++nNumSet;
            }

            // Zero HomeLimit inputs and two or more both fall through to the error. Example: DI2
            // and DI5 both set to HomeLimit give nNumSet 2 and the error.
            if (nNumSet == 1)
            {
                Wizard.WizardErrorProvider.SetError(DigInSelectionsLabel, "");
                return;
            }

            string sHome;
            // The HomeLimit display text is read through digital input 1's parameter and inserted
            // into the resource message.
            DeviceAccessObj.ConvertParameterInternalValueToEngineer(DigitalIn1ComboBox.PortNumber, DigitalIn1ComboBox.ParameterNumber, (int)DigitalInEnums.HomeLimit, out sHome);
            
            Wizard.WizardErrorProvider.SetError(DigInSelectionsLabel, string.Format(My.Resources.PF700VC_HomeCommon_Page2.OneDigInToHomeLimit, sHome));
        }

        /// <summary>
        /// When any input holds a code from PosSel_1 to PosSel_5 (52 to 56), the starting-step
        /// control is disabled, its error cleared, and parameter 705 is not written.
        /// </summary>
        private void UpdateDigInput_StartingStep_Errors()
        {
            bool bHasPosSelDigIn = false;
            foreach (ParameterComboBox cb in m_DigInCBs)
            {
                if (cb.SelectedEnum >= (int)DigitalInEnums.PosSel_1 && cb.SelectedEnum <= (int)DigitalInEnums.PosSel_5)
                {
                    bHasPosSelDigIn = true;
                    break;
                }
            }

            // Disable the NumericUpDown and clear any error
            if (bHasPosSelDigIn)
            {
                this.StartingStepNumericUpDown.Enabled = false;
                Wizard.WizardErrorProvider.SetError(StartingStepNumericUpDown, "");
            }
            else
            {
                this.StartingStepNumericUpDown.Enabled = true;
                // The valid range is 1 to 16, although the control allows up to 31; a value
                // outside it shows the error and is not stored.
                int nVal = (int)Math.Round(StartingStepNumericUpDown.Value);
                if (nVal < 1 || nVal > 16)
                {
                    Wizard.WizardErrorProvider.SetError(StartingStepNumericUpDown, My.Resources.PF700VC_HomeCommon_Page2.StartStepToolTip2);
                }
                else
                {
                    Wizard.WizardErrorProvider.SetError(StartingStepNumericUpDown, "");
                    CachedParameter p = Wizard.GetCachedParameter(portNumber, m_nStartStepParam);
                    int nRawVal = p.InternalValue;
                    // Replaces only the low five bits. Example: raw 0x0123 and step 5 give (5 &
                    // 0x1F) | (0x0123 & ~0x1F) = 0x0005 | 0x0120 = 0x0125. Since & binds tighter
                    // than |, the second term is already masked without parentheses.
                    nRawVal = ((nVal & 0x001F) | nRawVal & ~0x001F);
                    p.SetInternalValue(nRawVal);
                }
            }
        }

        /// <summary>
        /// Shared SelectedIndexChanged handler of all six digital-input boxes. The homing and
        /// starting-step checks run on every change; the full rule pass waits for Wizard.IsLoaded,
        /// and OnLoad runs it once itself.
        /// </summary>
        private void DigInSelChanged(object sender, EventArgs e)
        {
            UpdateDigInput_Homing_Errors();
            UpdateDigInput_StartingStep_Errors();

            if (Wizard.IsLoaded)
            {
                UpdateDigitalInErrors();
            }
        }

        /// <summary>
        /// Stacks messages: a non-empty new error goes above the existing AuxiliaryError on its own
        /// line. An empty or null error replaces the text outright, which is how
        /// UpdateDigitalInErrors clears the boxes. Example: existing "B" plus new "A" gives "A", a
        /// newline, then "B".
        /// </summary>
        protected void SetDigInTerminalError(ParameterComboBox comboBox, string error)
        {
            string strPreviousError = comboBox.AuxiliaryError;
            if (error != null && error != "" && strPreviousError != null && strPreviousError != "")
                error = error + Environment.NewLine + strPreviousError;

            comboBox.AuxiliaryError = error;
        }

        /// <summary>
        /// Counts the terminals whose selected code equals nEnum and returns them in input order
        /// through the out list; when none match, the list is empty and the count is 0.
        /// </summary>
        public int NumSelected(int nEnum, out List<ParameterComboBox> CBsWithEnum)
        {
            CBsWithEnum = new List<ParameterComboBox>();
            for (int i = 0; i < DigInComboBoxes.Length; ++i)
            {
                if (DigInComboBoxes[i].SelectedEnum == nEnum)
                    CBsWithEnum.Add(DigInComboBoxes[i]);
            }
            return CBsWithEnum.Count;
        }

        /// <summary>
        /// Rebuilds all digital-input warnings from scratch. It first clears every box, then runs
        /// four passes in a fixed order: count limits, conflicts, required partners and bipolar.
        /// Each pass appends through SetDigInTerminalError, so a box can show several messages,
        /// with the latest pass on top.
        /// </summary>
        protected void UpdateDigitalInErrors()
        {
            // Clear any error in the array, otherwise we will get duplicates as we don't clear errors on each and every change.
            string error = "";
            string strFormatBase;
            string strEnum;
            int i, j;

            // Start by clearing all errors, then adding the new/shifted ones.
            foreach (ParameterComboBox cb in DigInComboBoxes)
                SetDigInTerminalError(cb, error);

            /************** MaxNumSelected BEGIN **************/
            int numEnums = DigIn_MaxNumSelected.GetLength(0);

            // Do check from scratch because lost warning source when switched a different terminal to the already chosen enum type
            strFormatBase = My.Resources.PF700VC_HomeCommon_Page2.TooManyInputs;
            List<ParameterComboBox> CBsWithEnum;
            // A limit of -1 skips the code. Example: RunForward (8) has limit 1; selected on DI1
            // and DI4 it counts 2, so both boxes get TooManyInputs with the item text and the
            // limit 1.
            for (i = 0; i < numEnums; ++i)
            {
                if (DigIn_MaxNumSelected[i] <= -1)
                    continue;

                if (NumSelected(i, out CBsWithEnum) > DigIn_MaxNumSelected[i])
                {
                    for (j = 0; j < CBsWithEnum.Count; ++j)
                    {
                        error = string.Format(strFormatBase, CBsWithEnum[j].SelectedItem.ToString(), DigIn_MaxNumSelected[i]);
                        SetDigInTerminalError(CBsWithEnum[j], error);
                    }
                }
            }
            /************** MaxNumSelected END  **************/

            /************** MultiConflict BEGIN **************/
            // Confirmed multi is left in parameter to warn
            // Fixed Cyclic dependency. (original issue: A is bad with B, B is bad with C, C is bad with A)
            // We'll assume there isn't an item with more than one conflict already set.
            numEnums = DigIn_MultiConflict.GetLength(0);

            strFormatBase = My.Resources.PF700VC_HomeCommon_Page2.NotValidCombo;
            // For each selected code, the conflict row is scanned in order. The first conflicting
            // code that is also selected flags only the first terminal holding the current code,
            // and the scan then stops. Example: Start (5) on DI1 and Run (7) on DI3: row 5 finds 7
            // and flags DI1, and row 7 finds 5 and flags DI3.
            for (i = 0; i < numEnums; ++i)
            {
                int[] arConflicts = DigIn_MultiConflict[i];
                if (arConflicts[0] <= -1)    // If first one is none then we're done here
                    continue;

                if (NumSelected(i, out CBsWithEnum) > 0)   // Both lots are pre-condition
                {
                    for (j = 0; j < arConflicts.GetLength(0); ++j)
                    {
                        List<ParameterComboBox> cbOther;
                        if (NumSelected(arConflicts[j], out cbOther) > 0)
                        {
                            error = string.Format(strFormatBase, CBsWithEnum[0].SelectedItem.ToString(), cbOther[0].SelectedItem.ToString());
                            SetDigInTerminalError(CBsWithEnum[0], error);
                            break;
                        }
                    }
                }
            }
            /************** MultiConflict END  **************/

            /************** RequiredTogether BEGIN **************/
            numEnums = DigIn_RequiredTogether.GetLength(0);

            strFormatBase = My.Resources.PF700VC_HomeCommon_Page2.RequiresAnother;
            // Same walk, except that a missing partner triggers the warning; since no terminal
            // holds the partner, its name is read from the device enum text. Example: Start on DI2
            // with no Stop_CF gives DI2 the RequiresAnother message naming value 4.
            for (i = 0; i < numEnums; ++i)
            {
                int[] arConflicts = DigIn_RequiredTogether[i];
                if (arConflicts[0] <= -1)    // If first one is none then we're done here
                    continue;

                if (NumSelected(i, out CBsWithEnum) > 0)   // Both lots are pre-condition
                {
                    for (j = 0; j < arConflicts.GetLength(0); ++j)
                    {
                        List<ParameterComboBox> cbOther;
                        if (NumSelected(arConflicts[j], out cbOther) == 0)
                        {
                            DeviceAccessObj.GetEnumText(portNumber, CBsWithEnum[0].ParameterNumber, arConflicts[j], out strEnum);
                            error = string.Format(strFormatBase, CBsWithEnum[0].SelectedItem.ToString(), strEnum);
                            SetDigInTerminalError(CBsWithEnum[0], error);
                            break;
                        }
                    }
                }
            }
            /************** RequiredTogether END **************/

            /************** Bipolar Warnings BEGIN **************/
            if (Wizard.GetCachedParameter(0, 190).InternalValue != (int)DirectionMode.Unipolar)
            {
                // This pass runs only when parameter 190 on port 0 is not Unipolar (0). For
                // Bipolar (1) or RevDisable (2), each flagged code that is selected warns on its
                // first terminal only. Example: RunReverse (9) on DI3 and DI6 in Bipolar mode
                // warns on DI3 alone.
                numEnums = DigIn_BipolarConflict.Length;
                strFormatBase = My.Resources.PF700VC_HomeCommon_Page2.DirectionModeBiPolar;
                for (i = 0; i < numEnums; ++i)
                {
                    if (DigIn_BipolarConflict[i] <= -1)    // If first one is none then we're done here
                        continue;

                    if (NumSelected(i, out CBsWithEnum) > 0)   // Both lots are pre-condition
                    {
                        error = string.Format(strFormatBase, CBsWithEnum[0].SelectedItem.ToString());
                        SetDigInTerminalError(CBsWithEnum[0], error);
                    }
                }
            }
            /************** Bipolar Warnings END **************/
        }

        /// <summary>
        /// Moves the up-down range toward 1..16 without cutting off the current value: Minimum
        /// becomes min(1, value) and Maximum becomes max(16, value), so moving a bound never clamps
        /// Value. Example: with the designer range 0..31 and value 20, the first call gives Minimum
        /// 1 and Maximum 20. The flag stays false until both bounds are exactly 1 and 16.
        /// </summary>
        protected void UpdateStartStepMinMax()
        {
            if (m_bGoodStartStepMinMax)
                return;

            bool bMinGood = false;
            bool bMaxGood = false;

            int nVal = (int)Math.Round(StartingStepNumericUpDown.Value);
            int nMax = (int)Math.Round(StartingStepNumericUpDown.Maximum);
            int nMin = (int)Math.Round(StartingStepNumericUpDown.Minimum);
            if (nMin != 1)
            {
                nMin = Math.Min(1, nVal);
                StartingStepNumericUpDown.Minimum = nMin;
            }
            else
                bMinGood = true;

            if (nMax != 16)
            {
                nMax = Math.Max(16, nVal);
                StartingStepNumericUpDown.Maximum = nMax;
            }
            else
                bMaxGood = true;

            // If we successfully finished both min and max, flag it to bypass this every time.
            // For some reason, the comparisons even to a bool are slower than those to the boundaries of the control,
            // so I didn't both to check the bool in the caller.
            m_bGoodStartStepMinMax = (bMinGood && bMaxGood);
        }

        /// <summary>
        /// The mask yields 0..31, the designer range of the control. Setting Value raises
        /// ValueChanged when the value differs, which adjusts the range and writes the step back.
        /// </summary>
        protected void UpdateStartStepValue()
        {
            int nRawVal = Wizard.GetCachedParameter(portNumber, m_nStartStepParam).InternalValue;
            StartingStepNumericUpDown.Value = nRawVal & 0x001F;
        }

        /// <summary>
        /// Each change first adjusts the range, then validates and stores the step.
        /// </summary>
        private void StartingStepNumericUpDown_ValueChanged(object sender, EventArgs e)
        {
            UpdateStartStepMinMax();
            UpdateDigInput_StartingStep_Errors();
        }

        #region OverRidden Methods
        /// <summary>
        /// Parameter 705 is not bound to any control, so the base list lacks it; the page adds the
        /// wizard's pending-change entries for its current cached raw value.
        /// </summary>
        public override System.Collections.ArrayList GetPendingChanges()
        {
            ArrayList rval = base.GetPendingChanges();
            int nRawVal;
            CachedParameter p;
            p = Wizard.GetCachedParameter(portNumber, m_nStartStepParam);
            nRawVal = p.InternalValue;
            rval.AddRange(Wizard.GetPendingChangesForParameterRawValue(m_nStartStepParam, nRawVal, portNumber));
            return rval;
        }

        /// <summary>
        /// Adds the applied-change entries for parameter 705, for the same reason.
        /// </summary>
        public override ArrayList GetAppliedChanges()
        {
            ArrayList rval = base.GetAppliedChanges();
            rval.AddRange(Wizard.GetAppliedChangesForParameterRaw(m_nStartStepParam, portNumber));
            return rval;
        }

        /// <summary>
        /// Writes the cached raw value of parameter 705 after the bound parameters, and only when
        /// the base write reported no major errors. The two results are combined with +=.
        /// </summary>
        public override WriteResult ApplyChanges()
        {
            // If error pending don't write changes
            WriteResult rval = base.ApplyChanges();
            if (rval.HasMajorErrors)
                return rval;
            rval += Wizard.WriteInternalValueToParameter((long)Wizard.GetCachedParameter(portNumber, m_nStartStepParam).InternalValue, m_nStartStepParam, portNumber);
            return rval;
        }

        #endregion
        /// <summary>
        /// Chooses the unit label for the find-home speed from the profile wizard's speed-units
        /// setting: the Hz text for Hz, and the RPM text for every other value.
        /// </summary>
        private void UpdateHomeSpeedUnits()
        {
            // check Step Information in the wizard object
            if (m_ProfileWizard.StepsInformation.SpeedUnits == PositionStepInfo.Speed_Units.Hz)
                FindHomeSpeedUnitsLabel.Text = My.Resources.PF700VC_Step_Page2.P721_Hz;
            else
                FindHomeSpeedUnitsLabel.Text = My.Resources.PF700VC_Step_Page2.P721_RPM;
        }

        /// <summary>
        /// Re-reads the speed units on refresh, because they come from the profile wizard's step
        /// information rather than from a parameter on this page.
        /// </summary>
        public override void RefreshPageParameters()
        {
            base.RefreshPageParameters();

            UpdateHomeSpeedUnits();
        }

        /// <summary>
        /// The calculator is disposed whatever the disposing flag says, then set to null so a
        /// second Dispose skips it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (m_UCT != null)
            {
                m_UCT.Dispose();
                m_UCT = null;
            }
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700VC_HomeCommon_Page));
            this.label2 = new System.Windows.Forms.Label();
            this.HomingRadioButton = new ParameterRadioButton();
            this.FeedbackSelectComboBox = new ParameterComboBox();
            this.FeedbackSelectLabel = new System.Windows.Forms.Label();
            this.EncoderZChanLabel = new System.Windows.Forms.Label();
            this.EncoderZChanComboBox = new ParameterComboBox();
            this.FindHomeSpeedTextBox = new ParameterTextBox();
            this.FindHomeSpeedLabel = new System.Windows.Forms.Label();
            this.FindHomeRampUnitsLabel = new System.Windows.Forms.Label();
            this.FindHomeRampLabel = new System.Windows.Forms.Label();
            this.FindHomeRampTextBox = new ParameterTextBox();
            this.HomingDirNoteLabel = new System.Windows.Forms.Label();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.DigInSelectionsLabel = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.DigitalIn1Label = new System.Windows.Forms.Label();
            this.DigitalIn1ComboBox = new ParameterComboBox();
            this.DigInTableLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.DigitalIn2Label = new System.Windows.Forms.Label();
            this.DigitalIn2ComboBox = new ParameterComboBox();
            this.DigitalIn3ComboBox = new ParameterComboBox();
            this.DigitalIn4ComboBox = new ParameterComboBox();
            this.DigitalIn5ComboBox = new ParameterComboBox();
            this.DigitalIn6ComboBox = new ParameterComboBox();
            this.DigitalIn3Label = new System.Windows.Forms.Label();
            this.DigitalIn4Label = new System.Windows.Forms.Label();
            this.DigitalIn5Label = new System.Windows.Forms.Label();
            this.DigitalIn6Label = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            this.DigitalOut2Label = new System.Windows.Forms.Label();
            this.DigitalOut2ComboBox = new ParameterComboBox();
            this.DigitalOut1ComboBox = new ParameterComboBox();
            this.DigitalOut3ComboBox = new ParameterComboBox();
            this.DigitalOut3Label = new System.Windows.Forms.Label();
            this.DigitalOut1Label = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.ShowHomingDetailButton = new System.Windows.Forms.Button();
            this.label4 = new System.Windows.Forms.Label();
            this.HomingTitleLabel = new System.Windows.Forms.Label();
            this.BusRegModeALabel = new System.Windows.Forms.Label();
            this.BusRegModeAComboBox = new ParameterComboBox();
            this.DBResTypeLabel = new System.Windows.Forms.Label();
            this.DBResTypeComboBox = new ParameterComboBox();
            this.RegenPwrLmtLabel = new System.Windows.Forms.Label();
            this.RegenPwrLmtTextBox = new ParameterTextBox();
            this.NegTorqLmtLabel = new System.Windows.Forms.Label();
            this.NegTorqLmtTextBox = new ParameterTextBox();
            this.EncPPRLabel = new System.Windows.Forms.Label();
            this.EncPPRTextBox = new ParameterTextBox();
            this.CountPerUnitLabel = new System.Windows.Forms.Label();
            this.CountPerUnitTextBox = new ParameterTextBox();
            this.EncPPRExampleLabel = new System.Windows.Forms.Label();
            this.UnitCalcToolButton = new System.Windows.Forms.Button();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.StartingStepLabel = new System.Windows.Forms.Label();
            this.StartingStepNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.FindHomeSpeedUnitsLabel = new System.Windows.Forms.Label();
            this.DigInTableLayoutPanel.SuspendLayout();
            this.tableLayoutPanel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.StartingStepNumericUpDown)).BeginInit();
            this.SuspendLayout();
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // HomingRadioButton
            // 
            this.HomingRadioButton.BitNumber = 17;
            resources.ApplyResources(this.HomingRadioButton, "HomingRadioButton");
            this.HomingRadioButton.KeepFocusWhenInvalid = false;
            this.HomingRadioButton.Name = "HomingRadioButton";
            this.HomingRadioButton.ParameterID = new ZenmeTro.ParameterID(0, 259, ParameterType.RealParameter);
            this.HomingRadioButton.ParameterNumber = 259;
            // 
            // FeedbackSelectComboBox
            // 
            this.FeedbackSelectComboBox.AllowReserved = false;
            this.FeedbackSelectComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.FeedbackSelectComboBox.FormattingEnabled = true;
            this.FeedbackSelectComboBox.HideReserved = true;
            this.FeedbackSelectComboBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.FeedbackSelectComboBox, "FeedbackSelectComboBox");
            this.FeedbackSelectComboBox.Name = "FeedbackSelectComboBox";
            this.FeedbackSelectComboBox.ParameterID = new ZenmeTro.ParameterID(0, 80, ParameterType.RealParameter);
            this.FeedbackSelectComboBox.ParameterNumber = 80;
            this.FeedbackSelectComboBox.PortNumber = 0;
            this.FeedbackSelectComboBox.SelectedEnum = -1;
            // 
            // FeedbackSelectLabel
            // 
            resources.ApplyResources(this.FeedbackSelectLabel, "FeedbackSelectLabel");
            this.FeedbackSelectLabel.Name = "FeedbackSelectLabel";
            // 
            // EncoderZChanLabel
            // 
            resources.ApplyResources(this.EncoderZChanLabel, "EncoderZChanLabel");
            this.EncoderZChanLabel.Name = "EncoderZChanLabel";
            // 
            // EncoderZChanComboBox
            // 
            this.EncoderZChanComboBox.AllowReserved = false;
            this.EncoderZChanComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.EncoderZChanComboBox.FormattingEnabled = true;
            this.EncoderZChanComboBox.HideReserved = true;
            this.EncoderZChanComboBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.EncoderZChanComboBox, "EncoderZChanComboBox");
            this.EncoderZChanComboBox.Name = "EncoderZChanComboBox";
            this.EncoderZChanComboBox.ParameterID = new ZenmeTro.ParameterID(0, 423, ParameterType.RealParameter);
            this.EncoderZChanComboBox.ParameterNumber = 423;
            this.EncoderZChanComboBox.PortNumber = 0;
            this.EncoderZChanComboBox.SelectedEnum = -1;
            // 
            // FindHomeSpeedTextBox
            // 
            this.FindHomeSpeedTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.FindHomeSpeedTextBox, "FindHomeSpeedTextBox");
            this.FindHomeSpeedTextBox.Name = "FindHomeSpeedTextBox";
            this.FindHomeSpeedTextBox.OverrideParameterBounds = false;
            this.FindHomeSpeedTextBox.ParameterID = new ZenmeTro.ParameterID(0, 713, ParameterType.RealParameter);
            this.FindHomeSpeedTextBox.ParameterNumber = 713;
            this.FindHomeSpeedTextBox.PortNumber = 0;
            this.FindHomeSpeedTextBox.UserEngMaxValue = "0";
            this.FindHomeSpeedTextBox.UserEngMinValue = "0";
            this.FindHomeSpeedTextBox.UserInternalMaxValue = 0;
            this.FindHomeSpeedTextBox.UserInternalMinValue = 0;
            // 
            // FindHomeSpeedLabel
            // 
            resources.ApplyResources(this.FindHomeSpeedLabel, "FindHomeSpeedLabel");
            this.FindHomeSpeedLabel.Name = "FindHomeSpeedLabel";
            // 
            // FindHomeRampUnitsLabel
            // 
            resources.ApplyResources(this.FindHomeRampUnitsLabel, "FindHomeRampUnitsLabel");
            this.FindHomeRampUnitsLabel.Name = "FindHomeRampUnitsLabel";
            // 
            // FindHomeRampLabel
            // 
            resources.ApplyResources(this.FindHomeRampLabel, "FindHomeRampLabel");
            this.FindHomeRampLabel.Name = "FindHomeRampLabel";
            // 
            // FindHomeRampTextBox
            // 
            this.FindHomeRampTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.FindHomeRampTextBox, "FindHomeRampTextBox");
            this.FindHomeRampTextBox.Name = "FindHomeRampTextBox";
            this.FindHomeRampTextBox.OverrideParameterBounds = false;
            this.FindHomeRampTextBox.ParameterID = new ZenmeTro.ParameterID(0, 714, ParameterType.RealParameter);
            this.FindHomeRampTextBox.ParameterNumber = 714;
            this.FindHomeRampTextBox.PortNumber = 0;
            this.FindHomeRampTextBox.UserEngMaxValue = "0";
            this.FindHomeRampTextBox.UserEngMinValue = "0";
            this.FindHomeRampTextBox.UserInternalMaxValue = 0;
            this.FindHomeRampTextBox.UserInternalMinValue = 0;
            // 
            // HomingDirNoteLabel
            // 
            resources.ApplyResources(this.HomingDirNoteLabel, "HomingDirNoteLabel");
            this.HomingDirNoteLabel.Name = "HomingDirNoteLabel";
            // 
            // groupBox4
            // 
            resources.ApplyResources(this.groupBox4, "groupBox4");
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.TabStop = false;
            // 
            // DigInSelectionsLabel
            // 
            resources.ApplyResources(this.DigInSelectionsLabel, "DigInSelectionsLabel");
            this.DigInSelectionsLabel.Name = "DigInSelectionsLabel";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // DigitalIn1Label
            // 
            resources.ApplyResources(this.DigitalIn1Label, "DigitalIn1Label");
            this.DigitalIn1Label.Name = "DigitalIn1Label";
            // 
            // DigitalIn1ComboBox
            // 
            this.DigitalIn1ComboBox.AllowReserved = false;
            resources.ApplyResources(this.DigitalIn1ComboBox, "DigitalIn1ComboBox");
            this.DigitalIn1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DigitalIn1ComboBox.FormattingEnabled = true;
            this.DigitalIn1ComboBox.HideReserved = true;
            this.DigitalIn1ComboBox.KeepFocusWhenInvalid = false;
            this.DigitalIn1ComboBox.Name = "DigitalIn1ComboBox";
            this.DigitalIn1ComboBox.ParameterID = new ZenmeTro.ParameterID(0, 361, ParameterType.RealParameter);
            this.DigitalIn1ComboBox.ParameterNumber = 361;
            this.DigitalIn1ComboBox.PortNumber = 0;
            this.DigitalIn1ComboBox.SelectedEnum = -1;
            this.DigitalIn1ComboBox.SelectedIndexChanged += new System.EventHandler(this.DigInSelChanged);
            // 
            // DigInTableLayoutPanel
            // 
            resources.ApplyResources(this.DigInTableLayoutPanel, "DigInTableLayoutPanel");
            this.DigInTableLayoutPanel.Controls.Add(this.DigInSelectionsLabel, 0, 0);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn2Label, 0, 2);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn1Label, 0, 1);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn2ComboBox, 1, 2);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn1ComboBox, 1, 1);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn3ComboBox, 1, 3);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn4ComboBox, 1, 4);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn5ComboBox, 1, 5);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn6ComboBox, 1, 6);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn3Label, 0, 3);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn4Label, 0, 4);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn5Label, 0, 5);
            this.DigInTableLayoutPanel.Controls.Add(this.DigitalIn6Label, 0, 6);
            this.DigInTableLayoutPanel.Name = "DigInTableLayoutPanel";
            // 
            // DigitalIn2Label
            // 
            resources.ApplyResources(this.DigitalIn2Label, "DigitalIn2Label");
            this.DigitalIn2Label.Name = "DigitalIn2Label";
            // 
            // DigitalIn2ComboBox
            // 
            this.DigitalIn2ComboBox.AllowReserved = false;
            resources.ApplyResources(this.DigitalIn2ComboBox, "DigitalIn2ComboBox");
            this.DigitalIn2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DigitalIn2ComboBox.FormattingEnabled = true;
            this.DigitalIn2ComboBox.HideReserved = true;
            this.DigitalIn2ComboBox.KeepFocusWhenInvalid = false;
            this.DigitalIn2ComboBox.Name = "DigitalIn2ComboBox";
            this.DigitalIn2ComboBox.ParameterID = new ZenmeTro.ParameterID(0, 362, ParameterType.RealParameter);
            this.DigitalIn2ComboBox.ParameterNumber = 362;
            this.DigitalIn2ComboBox.PortNumber = 0;
            this.DigitalIn2ComboBox.SelectedEnum = -1;
            this.DigitalIn2ComboBox.SelectedIndexChanged += new System.EventHandler(this.DigInSelChanged);
            // 
            // DigitalIn3ComboBox
            // 
            this.DigitalIn3ComboBox.AllowReserved = false;
            resources.ApplyResources(this.DigitalIn3ComboBox, "DigitalIn3ComboBox");
            this.DigitalIn3ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DigitalIn3ComboBox.FormattingEnabled = true;
            this.DigitalIn3ComboBox.HideReserved = true;
            this.DigitalIn3ComboBox.KeepFocusWhenInvalid = false;
            this.DigitalIn3ComboBox.Name = "DigitalIn3ComboBox";
            this.DigitalIn3ComboBox.ParameterID = new ZenmeTro.ParameterID(0, 363, ParameterType.RealParameter);
            this.DigitalIn3ComboBox.ParameterNumber = 363;
            this.DigitalIn3ComboBox.PortNumber = 0;
            this.DigitalIn3ComboBox.SelectedEnum = -1;
            this.DigitalIn3ComboBox.SelectedIndexChanged += new System.EventHandler(this.DigInSelChanged);
            // 
            // DigitalIn4ComboBox
            // 
            this.DigitalIn4ComboBox.AllowReserved = false;
            resources.ApplyResources(this.DigitalIn4ComboBox, "DigitalIn4ComboBox");
            this.DigitalIn4ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DigitalIn4ComboBox.FormattingEnabled = true;
            this.DigitalIn4ComboBox.HideReserved = true;
            this.DigitalIn4ComboBox.KeepFocusWhenInvalid = false;
            this.DigitalIn4ComboBox.Name = "DigitalIn4ComboBox";
            this.DigitalIn4ComboBox.ParameterID = new ZenmeTro.ParameterID(0, 364, ParameterType.RealParameter);
            this.DigitalIn4ComboBox.ParameterNumber = 364;
            this.DigitalIn4ComboBox.PortNumber = 0;
            this.DigitalIn4ComboBox.SelectedEnum = -1;
            this.DigitalIn4ComboBox.SelectedIndexChanged += new System.EventHandler(this.DigInSelChanged);
            // 
            // DigitalIn5ComboBox
            // 
            this.DigitalIn5ComboBox.AllowReserved = false;
            resources.ApplyResources(this.DigitalIn5ComboBox, "DigitalIn5ComboBox");
            this.DigitalIn5ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DigitalIn5ComboBox.FormattingEnabled = true;
            this.DigitalIn5ComboBox.HideReserved = true;
            this.DigitalIn5ComboBox.KeepFocusWhenInvalid = false;
            this.DigitalIn5ComboBox.Name = "DigitalIn5ComboBox";
            this.DigitalIn5ComboBox.ParameterID = new ZenmeTro.ParameterID(0, 365, ParameterType.RealParameter);
            this.DigitalIn5ComboBox.ParameterNumber = 365;
            this.DigitalIn5ComboBox.PortNumber = 0;
            this.DigitalIn5ComboBox.SelectedEnum = -1;
            this.DigitalIn5ComboBox.SelectedIndexChanged += new System.EventHandler(this.DigInSelChanged);
            // 
            // DigitalIn6ComboBox
            // 
            this.DigitalIn6ComboBox.AllowReserved = false;
            resources.ApplyResources(this.DigitalIn6ComboBox, "DigitalIn6ComboBox");
            this.DigitalIn6ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DigitalIn6ComboBox.FormattingEnabled = true;
            this.DigitalIn6ComboBox.HideReserved = true;
            this.DigitalIn6ComboBox.KeepFocusWhenInvalid = false;
            this.DigitalIn6ComboBox.Name = "DigitalIn6ComboBox";
            this.DigitalIn6ComboBox.ParameterID = new ZenmeTro.ParameterID(0, 366, ParameterType.RealParameter);
            this.DigitalIn6ComboBox.ParameterNumber = 366;
            this.DigitalIn6ComboBox.PortNumber = 0;
            this.DigitalIn6ComboBox.SelectedEnum = -1;
            this.DigitalIn6ComboBox.SelectedIndexChanged += new System.EventHandler(this.DigInSelChanged);
            // 
            // DigitalIn3Label
            // 
            resources.ApplyResources(this.DigitalIn3Label, "DigitalIn3Label");
            this.DigitalIn3Label.Name = "DigitalIn3Label";
            // 
            // DigitalIn4Label
            // 
            resources.ApplyResources(this.DigitalIn4Label, "DigitalIn4Label");
            this.DigitalIn4Label.Name = "DigitalIn4Label";
            // 
            // DigitalIn5Label
            // 
            resources.ApplyResources(this.DigitalIn5Label, "DigitalIn5Label");
            this.DigitalIn5Label.Name = "DigitalIn5Label";
            // 
            // DigitalIn6Label
            // 
            resources.ApplyResources(this.DigitalIn6Label, "DigitalIn6Label");
            this.DigitalIn6Label.Name = "DigitalIn6Label";
            // 
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // tableLayoutPanel2
            // 
            resources.ApplyResources(this.tableLayoutPanel2, "tableLayoutPanel2");
            this.tableLayoutPanel2.Controls.Add(this.DigitalOut2Label, 0, 2);
            this.tableLayoutPanel2.Controls.Add(this.DigitalOut2ComboBox, 1, 2);
            this.tableLayoutPanel2.Controls.Add(this.DigitalOut1ComboBox, 1, 1);
            this.tableLayoutPanel2.Controls.Add(this.DigitalOut3ComboBox, 1, 3);
            this.tableLayoutPanel2.Controls.Add(this.DigitalOut3Label, 0, 3);
            this.tableLayoutPanel2.Controls.Add(this.DigitalOut1Label, 0, 1);
            this.tableLayoutPanel2.Controls.Add(this.label3, 0, 0);
            this.tableLayoutPanel2.Name = "tableLayoutPanel2";
            // 
            // DigitalOut2Label
            // 
            resources.ApplyResources(this.DigitalOut2Label, "DigitalOut2Label");
            this.DigitalOut2Label.Name = "DigitalOut2Label";
            // 
            // DigitalOut2ComboBox
            // 
            this.DigitalOut2ComboBox.AllowReserved = false;
            resources.ApplyResources(this.DigitalOut2ComboBox, "DigitalOut2ComboBox");
            this.DigitalOut2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DigitalOut2ComboBox.FormattingEnabled = true;
            this.DigitalOut2ComboBox.HideReserved = true;
            this.DigitalOut2ComboBox.KeepFocusWhenInvalid = false;
            this.DigitalOut2ComboBox.Name = "DigitalOut2ComboBox";
            this.DigitalOut2ComboBox.ParameterID = new ZenmeTro.ParameterID(0, 384, ParameterType.RealParameter);
            this.DigitalOut2ComboBox.ParameterNumber = 384;
            this.DigitalOut2ComboBox.PortNumber = 0;
            this.DigitalOut2ComboBox.SelectedEnum = -1;
            // 
            // DigitalOut1ComboBox
            // 
            this.DigitalOut1ComboBox.AllowReserved = false;
            resources.ApplyResources(this.DigitalOut1ComboBox, "DigitalOut1ComboBox");
            this.DigitalOut1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DigitalOut1ComboBox.FormattingEnabled = true;
            this.DigitalOut1ComboBox.HideReserved = true;
            this.DigitalOut1ComboBox.KeepFocusWhenInvalid = false;
            this.DigitalOut1ComboBox.Name = "DigitalOut1ComboBox";
            this.DigitalOut1ComboBox.ParameterID = new ZenmeTro.ParameterID(0, 380, ParameterType.RealParameter);
            this.DigitalOut1ComboBox.ParameterNumber = 380;
            this.DigitalOut1ComboBox.PortNumber = 0;
            this.DigitalOut1ComboBox.SelectedEnum = -1;
            // 
            // DigitalOut3ComboBox
            // 
            this.DigitalOut3ComboBox.AllowReserved = false;
            resources.ApplyResources(this.DigitalOut3ComboBox, "DigitalOut3ComboBox");
            this.DigitalOut3ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DigitalOut3ComboBox.FormattingEnabled = true;
            this.DigitalOut3ComboBox.HideReserved = true;
            this.DigitalOut3ComboBox.KeepFocusWhenInvalid = false;
            this.DigitalOut3ComboBox.Name = "DigitalOut3ComboBox";
            this.DigitalOut3ComboBox.ParameterID = new ZenmeTro.ParameterID(0, 388, ParameterType.RealParameter);
            this.DigitalOut3ComboBox.ParameterNumber = 388;
            this.DigitalOut3ComboBox.PortNumber = 0;
            this.DigitalOut3ComboBox.SelectedEnum = -1;
            // 
            // DigitalOut3Label
            // 
            resources.ApplyResources(this.DigitalOut3Label, "DigitalOut3Label");
            this.DigitalOut3Label.Name = "DigitalOut3Label";
            // 
            // DigitalOut1Label
            // 
            resources.ApplyResources(this.DigitalOut1Label, "DigitalOut1Label");
            this.DigitalOut1Label.Name = "DigitalOut1Label";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // ShowHomingDetailButton
            // 
            resources.ApplyResources(this.ShowHomingDetailButton, "ShowHomingDetailButton");
            this.ShowHomingDetailButton.Name = "ShowHomingDetailButton";
            this.ShowHomingDetailButton.UseVisualStyleBackColor = true;
            this.ShowHomingDetailButton.Click += new System.EventHandler(this.ShowHomingDetailButton_Click);
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // HomingTitleLabel
            // 
            resources.ApplyResources(this.HomingTitleLabel, "HomingTitleLabel");
            this.HomingTitleLabel.Name = "HomingTitleLabel";
            // 
            // BusRegModeALabel
            // 
            resources.ApplyResources(this.BusRegModeALabel, "BusRegModeALabel");
            this.BusRegModeALabel.Name = "BusRegModeALabel";
            // 
            // BusRegModeAComboBox
            // 
            this.BusRegModeAComboBox.AllowReserved = false;
            this.BusRegModeAComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.BusRegModeAComboBox.FormattingEnabled = true;
            this.BusRegModeAComboBox.HideReserved = true;
            this.BusRegModeAComboBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.BusRegModeAComboBox, "BusRegModeAComboBox");
            this.BusRegModeAComboBox.Name = "BusRegModeAComboBox";
            this.BusRegModeAComboBox.ParameterID = new ZenmeTro.ParameterID(0, 161, ParameterType.RealParameter);
            this.BusRegModeAComboBox.ParameterNumber = 161;
            this.BusRegModeAComboBox.PortNumber = 0;
            this.BusRegModeAComboBox.SelectedEnum = -1;
            this.BusRegModeAComboBox.SelectedIndexChanged += new System.EventHandler(this.BusRegModeAComboBox_SelectedIndexChanged);
            // 
            // DBResTypeLabel
            // 
            resources.ApplyResources(this.DBResTypeLabel, "DBResTypeLabel");
            this.DBResTypeLabel.Name = "DBResTypeLabel";
            // 
            // DBResTypeComboBox
            // 
            this.DBResTypeComboBox.AllowReserved = false;
            this.DBResTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DBResTypeComboBox.FormattingEnabled = true;
            this.DBResTypeComboBox.HideReserved = true;
            this.DBResTypeComboBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.DBResTypeComboBox, "DBResTypeComboBox");
            this.DBResTypeComboBox.Name = "DBResTypeComboBox";
            this.DBResTypeComboBox.ParameterID = new ZenmeTro.ParameterID(0, 163, ParameterType.RealParameter);
            this.DBResTypeComboBox.ParameterNumber = 163;
            this.DBResTypeComboBox.PortNumber = 0;
            this.DBResTypeComboBox.SelectedEnum = -1;
            this.DBResTypeComboBox.SelectedIndexChanged += new System.EventHandler(this.DBResTypeComboBox_SelectedIndexChanged);
            // 
            // RegenPwrLmtLabel
            // 
            resources.ApplyResources(this.RegenPwrLmtLabel, "RegenPwrLmtLabel");
            this.RegenPwrLmtLabel.Name = "RegenPwrLmtLabel";
            // 
            // RegenPwrLmtTextBox
            // 
            this.RegenPwrLmtTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.RegenPwrLmtTextBox, "RegenPwrLmtTextBox");
            this.RegenPwrLmtTextBox.Name = "RegenPwrLmtTextBox";
            this.RegenPwrLmtTextBox.OverrideParameterBounds = false;
            this.RegenPwrLmtTextBox.ParameterID = new ZenmeTro.ParameterID(0, 153, ParameterType.RealParameter);
            this.RegenPwrLmtTextBox.ParameterNumber = 153;
            this.RegenPwrLmtTextBox.PortNumber = 0;
            this.RegenPwrLmtTextBox.UserEngMaxValue = "0";
            this.RegenPwrLmtTextBox.UserEngMinValue = "0";
            this.RegenPwrLmtTextBox.UserInternalMaxValue = 0;
            this.RegenPwrLmtTextBox.UserInternalMinValue = 0;
            // 
            // NegTorqLmtLabel
            // 
            resources.ApplyResources(this.NegTorqLmtLabel, "NegTorqLmtLabel");
            this.NegTorqLmtLabel.Name = "NegTorqLmtLabel";
            // 
            // NegTorqLmtTextBox
            // 
            this.NegTorqLmtTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.NegTorqLmtTextBox, "NegTorqLmtTextBox");
            this.NegTorqLmtTextBox.Name = "NegTorqLmtTextBox";
            this.NegTorqLmtTextBox.OverrideParameterBounds = false;
            this.NegTorqLmtTextBox.ParameterID = new ZenmeTro.ParameterID(0, 437, ParameterType.RealParameter);
            this.NegTorqLmtTextBox.ParameterNumber = 437;
            this.NegTorqLmtTextBox.PortNumber = 0;
            this.NegTorqLmtTextBox.UserEngMaxValue = "0";
            this.NegTorqLmtTextBox.UserEngMinValue = "0";
            this.NegTorqLmtTextBox.UserInternalMaxValue = 0;
            this.NegTorqLmtTextBox.UserInternalMinValue = 0;
            // 
            // EncPPRLabel
            // 
            resources.ApplyResources(this.EncPPRLabel, "EncPPRLabel");
            this.EncPPRLabel.Name = "EncPPRLabel";
            // 
            // EncPPRTextBox
            // 
            this.EncPPRTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.EncPPRTextBox, "EncPPRTextBox");
            this.EncPPRTextBox.Name = "EncPPRTextBox";
            this.EncPPRTextBox.OverrideParameterBounds = false;
            this.EncPPRTextBox.ParameterID = new ZenmeTro.ParameterID(0, 413, ParameterType.RealParameter);
            this.EncPPRTextBox.ParameterNumber = 413;
            this.EncPPRTextBox.PortNumber = 0;
            this.EncPPRTextBox.UserEngMaxValue = "0";
            this.EncPPRTextBox.UserEngMinValue = "0";
            this.EncPPRTextBox.UserInternalMaxValue = 0;
            this.EncPPRTextBox.UserInternalMinValue = 0;
            // 
            // CountPerUnitLabel
            // 
            resources.ApplyResources(this.CountPerUnitLabel, "CountPerUnitLabel");
            this.CountPerUnitLabel.Name = "CountPerUnitLabel";
            // 
            // CountPerUnitTextBox
            // 
            this.CountPerUnitTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.CountPerUnitTextBox, "CountPerUnitTextBox");
            this.CountPerUnitTextBox.Name = "CountPerUnitTextBox";
            this.CountPerUnitTextBox.OverrideParameterBounds = false;
            this.CountPerUnitTextBox.ParameterID = new ZenmeTro.ParameterID(0, 708, ParameterType.RealParameter);
            this.CountPerUnitTextBox.ParameterNumber = 708;
            this.CountPerUnitTextBox.PortNumber = 0;
            this.CountPerUnitTextBox.UserEngMaxValue = "0";
            this.CountPerUnitTextBox.UserEngMinValue = "0";
            this.CountPerUnitTextBox.UserInternalMaxValue = 0;
            this.CountPerUnitTextBox.UserInternalMinValue = 0;
            // 
            // EncPPRExampleLabel
            // 
            resources.ApplyResources(this.EncPPRExampleLabel, "EncPPRExampleLabel");
            this.EncPPRExampleLabel.Name = "EncPPRExampleLabel";
            // 
            // UnitCalcToolButton
            // 
            resources.ApplyResources(this.UnitCalcToolButton, "UnitCalcToolButton");
            this.UnitCalcToolButton.Name = "UnitCalcToolButton";
            this.UnitCalcToolButton.UseVisualStyleBackColor = true;
            this.UnitCalcToolButton.Click += new System.EventHandler(this.UnitCalcToolButton_Click);
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // StartingStepLabel
            // 
            resources.ApplyResources(this.StartingStepLabel, "StartingStepLabel");
            this.StartingStepLabel.Name = "StartingStepLabel";
            // 
            // StartingStepNumericUpDown
            // 
            resources.ApplyResources(this.StartingStepNumericUpDown, "StartingStepNumericUpDown");
            this.StartingStepNumericUpDown.Maximum = new decimal(new int[] {
            31,
            0,
            0,
            0});
            this.StartingStepNumericUpDown.Name = "StartingStepNumericUpDown";
            this.StartingStepNumericUpDown.ValueChanged += new System.EventHandler(this.StartingStepNumericUpDown_ValueChanged);
            // 
            // FindHomeSpeedUnitsLabel
            // 
            resources.ApplyResources(this.FindHomeSpeedUnitsLabel, "FindHomeSpeedUnitsLabel");
            this.FindHomeSpeedUnitsLabel.Name = "FindHomeSpeedUnitsLabel";
            // 
            // PF700VC_HomeCommon_Page
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.StartingStepNumericUpDown);
            this.Controls.Add(this.UnitCalcToolButton);
            this.Controls.Add(this.EncPPRExampleLabel);
            this.Controls.Add(this.HomingTitleLabel);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.ShowHomingDetailButton);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.tableLayoutPanel2);
            this.Controls.Add(this.DigInTableLayoutPanel);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.HomingDirNoteLabel);
            this.Controls.Add(this.FindHomeSpeedUnitsLabel);
            this.Controls.Add(this.FindHomeRampUnitsLabel);
            this.Controls.Add(this.FindHomeRampTextBox);
            this.Controls.Add(this.FindHomeRampLabel);
            this.Controls.Add(this.CountPerUnitTextBox);
            this.Controls.Add(this.CountPerUnitLabel);
            this.Controls.Add(this.EncPPRTextBox);
            this.Controls.Add(this.EncPPRLabel);
            this.Controls.Add(this.NegTorqLmtTextBox);
            this.Controls.Add(this.NegTorqLmtLabel);
            this.Controls.Add(this.RegenPwrLmtTextBox);
            this.Controls.Add(this.RegenPwrLmtLabel);
            this.Controls.Add(this.FindHomeSpeedTextBox);
            this.Controls.Add(this.StartingStepLabel);
            this.Controls.Add(this.FindHomeSpeedLabel);
            this.Controls.Add(this.DBResTypeComboBox);
            this.Controls.Add(this.BusRegModeAComboBox);
            this.Controls.Add(this.DBResTypeLabel);
            this.Controls.Add(this.EncoderZChanComboBox);
            this.Controls.Add(this.BusRegModeALabel);
            this.Controls.Add(this.FeedbackSelectComboBox);
            this.Controls.Add(this.EncoderZChanLabel);
            this.Controls.Add(this.FeedbackSelectLabel);
            this.Controls.Add(this.HomingRadioButton);
            this.Controls.Add(this.label2);
            this.Name = "PF700VC_HomeCommon_Page";
            this.DigInTableLayoutPanel.ResumeLayout(false);
            this.DigInTableLayoutPanel.PerformLayout();
            this.tableLayoutPanel2.ResumeLayout(false);
            this.tableLayoutPanel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.StartingStepNumericUpDown)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        internal System.Windows.Forms.Label label2;
        /// <summary>
        /// Bound to bit 17 of parameter 259 on port 0. UpdateHomingDescText reads its Checked
        /// state, while the other homing checks read the cached parameter bit.
        /// </summary>
        private ParameterRadioButton HomingRadioButton;
        /// <summary>
        /// Bound to parameter 80; its Enabled state follows the homing bit and also gates the
        /// vector-control warning.
        /// </summary>
        private ParameterComboBox FeedbackSelectComboBox;
        protected System.Windows.Forms.Label FeedbackSelectLabel;
        protected System.Windows.Forms.Label EncoderZChanLabel;
        private ParameterComboBox EncoderZChanComboBox;
        private ParameterTextBox FindHomeSpeedTextBox;
        protected System.Windows.Forms.Label FindHomeSpeedLabel;
        protected System.Windows.Forms.Label FindHomeRampUnitsLabel;
        protected System.Windows.Forms.Label FindHomeRampLabel;
        private ParameterTextBox FindHomeRampTextBox;
        private System.Windows.Forms.Label HomingDirNoteLabel;
        private System.Windows.Forms.GroupBox groupBox4;
        /// <summary>
        /// Carries the HomeLimit error through the wizard's error provider, because that rule
        /// concerns all six inputs together.
        /// </summary>
        private System.Windows.Forms.Label DigInSelectionsLabel;
        private System.Windows.Forms.TableLayoutPanel DigInTableLayoutPanel;
        private System.Windows.Forms.Label label3;
        protected System.Windows.Forms.Label DigitalIn1Label;
        private ParameterComboBox DigitalIn1ComboBox;
        protected System.Windows.Forms.Label DigitalIn2Label;
        private ParameterComboBox DigitalIn2ComboBox;
        private ParameterComboBox DigitalIn3ComboBox;
        private ParameterComboBox DigitalIn4ComboBox;
        private ParameterComboBox DigitalIn5ComboBox;
        protected System.Windows.Forms.Label DigitalIn3Label;
        protected System.Windows.Forms.Label DigitalIn4Label;
        protected System.Windows.Forms.Label DigitalIn5Label;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
        protected System.Windows.Forms.Label DigitalOut2Label;
        protected System.Windows.Forms.Label DigitalOut1Label;
        private ParameterComboBox DigitalOut2ComboBox;
        private ParameterComboBox DigitalOut1ComboBox;
        private ParameterComboBox DigitalOut3ComboBox;
        protected System.Windows.Forms.Label DigitalOut3Label;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button ShowHomingDetailButton;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label HomingTitleLabel;
        protected System.Windows.Forms.Label BusRegModeALabel;
        private ParameterComboBox BusRegModeAComboBox;
        protected System.Windows.Forms.Label DBResTypeLabel;
        private ParameterComboBox DBResTypeComboBox;
        protected System.Windows.Forms.Label RegenPwrLmtLabel;
        private ParameterTextBox RegenPwrLmtTextBox;
        protected System.Windows.Forms.Label NegTorqLmtLabel;
        private ParameterTextBox NegTorqLmtTextBox;
        protected System.Windows.Forms.Label EncPPRLabel;
        /// <summary>
        /// Bound to parameter 413; its cached internal value seeds the unit calculator.
        /// </summary>
        private ParameterTextBox EncPPRTextBox;
        protected System.Windows.Forms.Label CountPerUnitLabel;
        /// <summary>
        /// Bound to parameter 708; it receives the calculator result through the cached parameter
        /// and has its minimum raised to at least 1 in OnLoad.
        /// </summary>
        private ParameterTextBox CountPerUnitTextBox;
        private System.Windows.Forms.Label EncPPRExampleLabel;
        private System.Windows.Forms.Button UnitCalcToolButton;
        private System.Windows.Forms.GroupBox groupBox2;
        protected System.Windows.Forms.Label StartingStepLabel;
        /// <summary>
        /// Not parameter-bound: the page's own code copies its value to and from the low bits of
        /// parameter 705, and its designer range is 0 to 31.
        /// </summary>
        private System.Windows.Forms.NumericUpDown StartingStepNumericUpDown;
        private ParameterComboBox DigitalIn6ComboBox;
        protected System.Windows.Forms.Label DigitalIn6Label;
        protected System.Windows.Forms.Label FindHomeSpeedUnitsLabel;
    }
}
