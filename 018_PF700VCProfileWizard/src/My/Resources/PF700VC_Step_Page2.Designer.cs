namespace PF700VCProfileWizard.My.Resources
{
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class PF700VC_Step_Page2
    {
        private static global::System.Resources.ResourceManager resourceMan;
        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal PF700VC_Step_Page2()
        {
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("PF700VCProfileWizard.PF700VC_StepPage.PF700VC_Step_Page2", typeof(PF700VC_Step_Page2).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }

        internal static string P721_Hz
        {
            get
            {
                return ResourceManager.GetString("P721_Hz", resourceCulture);
            }
        }

        internal static string P721_RPM
        {
            get
            {
                return ResourceManager.GetString("P721_RPM", resourceCulture);
            }
        }

        internal static string P724_InputNum
        {
            get
            {
                return ResourceManager.GetString("P724_InputNum", resourceCulture);
            }
        }

        internal static string P724_ParamNum
        {
            get
            {
                return ResourceManager.GetString("P724_ParamNum", resourceCulture);
            }
        }

        internal static string P724_Position
        {
            get
            {
                return ResourceManager.GetString("P724_Position", resourceCulture);
            }
        }

        internal static string P724_Sec
        {
            get
            {
                return ResourceManager.GetString("P724_Sec", resourceCulture);
            }
        }

        internal static string P724_Time
        {
            get
            {
                return ResourceManager.GetString("P724_Time", resourceCulture);
            }
        }

        internal static string P724_Value
        {
            get
            {
                return ResourceManager.GetString("P724_Value", resourceCulture);
            }
        }

        internal static string P725_Dwell
        {
            get
            {
                return ResourceManager.GetString("P725_Dwell", resourceCulture);
            }
        }

        internal static string P725_Param
        {
            get
            {
                return ResourceManager.GetString("P725_Param", resourceCulture);
            }
        }

        internal static string P725_ParamUnknown
        {
            get
            {
                return ResourceManager.GetString("P725_ParamUnknown", resourceCulture);
            }
        }

        internal static string PositionGraph_Dwell
        {
            get
            {
                return ResourceManager.GetString("PositionGraph_Dwell", resourceCulture);
            }
        }

        internal static string StepGraph_EncIncr
        {
            get
            {
                return ResourceManager.GetString("StepGraph_EncIncr", resourceCulture);
            }
        }

        internal static string StepGraph_EndHoldPos
        {
            get
            {
                return ResourceManager.GetString("StepGraph_EndHoldPos", resourceCulture);
            }
        }

        internal static string StepGraphTrans_DigIn
        {
            get
            {
                return ResourceManager.GetString("StepGraphTrans_DigIn", resourceCulture);
            }
        }

        internal static string StepGraphTrans_EncAbs_IncBlend
        {
            get
            {
                return ResourceManager.GetString("StepGraphTrans_EncAbs_IncBlend", resourceCulture);
            }
        }

        internal static string StepGraphTrans_End
        {
            get
            {
                return ResourceManager.GetString("StepGraphTrans_End", resourceCulture);
            }
        }

        internal static string StepGraphTrans_ParamLevel
        {
            get
            {
                return ResourceManager.GetString("StepGraphTrans_ParamLevel", resourceCulture);
            }
        }

        internal static string StepGraphTrans_ParamLevel1
        {
            get
            {
                return ResourceManager.GetString("StepGraphTrans_ParamLevel1", resourceCulture);
            }
        }

        internal static string StepGraphTrans_Time_Blend
        {
            get
            {
                return ResourceManager.GetString("StepGraphTrans_Time_Blend", resourceCulture);
            }
        }

        internal static string StepNum
        {
            get
            {
                return ResourceManager.GetString("StepNum", resourceCulture);
            }
        }

        internal static string StepType_Pos_Pre
        {
            get
            {
                return ResourceManager.GetString("StepType_Pos_Pre", resourceCulture);
            }
        }

        internal static string StepType_PosEncAbs_MainText
        {
            get
            {
                return ResourceManager.GetString("StepType_PosEncAbs_MainText", resourceCulture);
            }
        }

        internal static string StepType_PosEncAbs_Title
        {
            get
            {
                return ResourceManager.GetString("StepType_PosEncAbs_Title", resourceCulture);
            }
        }

        internal static string StepType_PosEncIncr_MainText
        {
            get
            {
                return ResourceManager.GetString("StepType_PosEncIncr_MainText", resourceCulture);
            }
        }

        internal static string StepType_PosEncIncr_Title
        {
            get
            {
                return ResourceManager.GetString("StepType_PosEncIncr_Title", resourceCulture);
            }
        }

        internal static string StepType_PosEndHold_MainText
        {
            get
            {
                return ResourceManager.GetString("StepType_PosEndHold_MainText", resourceCulture);
            }
        }

        internal static string StepType_PosEndHold_Title
        {
            get
            {
                return ResourceManager.GetString("StepType_PosEndHold_Title", resourceCulture);
            }
        }

        internal static string StepType_Vel_Pre
        {
            get
            {
                return ResourceManager.GetString("StepType_Vel_Pre", resourceCulture);
            }
        }

        internal static string StepType_VelDigIn_MainText
        {
            get
            {
                return ResourceManager.GetString("StepType_VelDigIn_MainText", resourceCulture);
            }
        }

        internal static string StepType_VelDigIn_Title
        {
            get
            {
                return ResourceManager.GetString("StepType_VelDigIn_Title", resourceCulture);
            }
        }

        internal static string StepType_VelEncIncBlend_MainText
        {
            get
            {
                return ResourceManager.GetString("StepType_VelEncIncBlend_MainText", resourceCulture);
            }
        }

        internal static string StepType_VelEncIncBlend_Title
        {
            get
            {
                return ResourceManager.GetString("StepType_VelEncIncBlend_Title", resourceCulture);
            }
        }

        internal static string StepType_VelEnd_MainText
        {
            get
            {
                return ResourceManager.GetString("StepType_VelEnd_MainText", resourceCulture);
            }
        }

        internal static string StepType_VelEnd_Title
        {
            get
            {
                return ResourceManager.GetString("StepType_VelEnd_Title", resourceCulture);
            }
        }

        internal static string StepType_VelParam_MainText
        {
            get
            {
                return ResourceManager.GetString("StepType_VelParam_MainText", resourceCulture);
            }
        }

        internal static string StepType_VelParam_Title
        {
            get
            {
                return ResourceManager.GetString("StepType_VelParam_Title", resourceCulture);
            }
        }

        internal static string StepType_VelTime_MainText
        {
            get
            {
                return ResourceManager.GetString("StepType_VelTime_MainText", resourceCulture);
            }
        }

        internal static string StepType_VelTime_Title
        {
            get
            {
                return ResourceManager.GetString("StepType_VelTime_Title", resourceCulture);
            }
        }

        internal static string StepType_VelTimeBlend_MainText
        {
            get
            {
                return ResourceManager.GetString("StepType_VelTimeBlend_MainText", resourceCulture);
            }
        }

        internal static string StepType_VelTimeBlend_Title
        {
            get
            {
                return ResourceManager.GetString("StepType_VelTimeBlend_Title", resourceCulture);
            }
        }

        internal static string Units
        {
            get
            {
                return ResourceManager.GetString("Units", resourceCulture);
            }
        }

        internal static string Value_CB_ToolTip
        {
            get
            {
                return ResourceManager.GetString("Value_CB_ToolTip", resourceCulture);
            }
        }

        internal static string Value_TB_ToolTip
        {
            get
            {
                return ResourceManager.GetString("Value_TB_ToolTip", resourceCulture);
            }
        }

        internal static string VelocityGraph_Dwell
        {
            get
            {
                return ResourceManager.GetString("VelocityGraph_Dwell", resourceCulture);
            }
        }

        internal static string VelocityGraph_HoldToNext
        {
            get
            {
                return ResourceManager.GetString("VelocityGraph_HoldToNext", resourceCulture);
            }
        }

        internal static string VelocityGraph_Next
        {
            get
            {
                return ResourceManager.GetString("VelocityGraph_Next", resourceCulture);
            }
        }

        internal static string VelocityGraph_Prev
        {
            get
            {
                return ResourceManager.GetString("VelocityGraph_Prev", resourceCulture);
            }
        }

        internal static string VelocityGraph_RampDown
        {
            get
            {
                return ResourceManager.GetString("VelocityGraph_RampDown", resourceCulture);
            }
        }

        internal static string VelocityGraph_RampUp
        {
            get
            {
                return ResourceManager.GetString("VelocityGraph_RampUp", resourceCulture);
            }
        }

        internal static string VelocityGraph_Step_x
        {
            get
            {
                return ResourceManager.GetString("VelocityGraph_Step_x", resourceCulture);
            }
        }

        internal static string VelocityGraph_YAxis
        {
            get
            {
                return ResourceManager.GetString("VelocityGraph_YAxis", resourceCulture);
            }
        }
    }
}
