/*
 * Builds the wizard's three pages of drive parameters and keeps their units and scales in step
 * with the drive's settings. Each page parameter is made by a small factory that registers it in
 * m_params and gives it the unit manager's current units and scales, so the manager must exist
 * before the first page is built. Written handlers pass each new motor type, display unit type,
 * user unit text and user scale to the manager, and UpdateParamUnitScale and UpdateParamUnit push
 * units back into every registered parameter and redraw it. ReadStatuses builds a fresh set of
 * read-only status groups each time a page asks for one.
 */
using System;
using System.Collections.Generic;
using SylaTec;
using ZenmeTro;
using Res = Kinetix3_Configuration_Wizard.My.Resources.Resources;

namespace Kinetix3_Configuration_Wizard
{
    /// <summary>
    /// Configuration wizard form of the Kinetix 3 servo drive: the motor, the displayed units with the user units and
    /// the motion limits, each page under the drive's status items. Values are written as they are entered; a
    /// written motor type, unit type or user unit updates the units and scales of every page.
    /// </summary>
    [WizardType(WizardTypes.Other),
     SupportedProtocols(ProtocolFlags.DPI | ProtocolFlags.Serial | ProtocolFlags.TCPIP | ProtocolFlags.USB),
     SupportedClientVersion("5.02,-1,-1,1.00"),
     WizardDescTip("Kinetix3_Configuration_Wizard.Resources", typeof(K3ConfigurationWizard)),
     SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2),
     CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "45:1.0")]
    public class K3ConfigurationWizard : TreeWizardForm
    {
        /// <summary>
        /// Only the device file with exactly this name is read for status items.
        /// </summary>
        const string StatusFile = "Status";
        /// <summary>
        /// Every parameter made by Add, group rows and group members alike, in creation order; unit
        /// updates and the Find calls below search this list.
        /// </summary>
        readonly List<K3Parameter> m_params = new List<K3Parameter>();
        readonly K3ScaleUnitManager m_scaleUnitManager;

        public K3ConfigurationWizard(DeviceAccess da) : base(da)
        {
            Text = Res.WizardDescription;
            // Created before any page, because each factory below applies the manager's current
            // units and scales as it registers a parameter.
            m_scaleUnitManager = new K3ScaleUnitManager(this);
            K3Parameter vel, pos, acl, displayType, motorType;
            // Enum texts are matched to the values by position, so each values array and its texts
            // must keep the same order.
            AddPage(new K3Page(this, Res.MotorPage,
                motorType = Enum(801, new[] { GlobaleDefinition.m_rotaryType, GlobaleDefinition.m_linearType }, Res.Rotary, Res.Linear),
                Float(802, ParamUnitType.FixUnit), Float(803, ParamUnitType.VelocityUnit)));
            // The user unit group holds three text and scale pairs: position, velocity and
            // acceleration unit names of up to 16 characters (8 addresses) each, and their scales
            // as text of up to 8 characters (4 addresses).
            AddPage(new K3Page(this, Res.UnitsPage,
                displayType = Enum(958, new[] { GlobaleDefinition.m_metric, GlobaleDefinition.m_english, GlobaleDefinition.m_userUnits }, Res.NativeUnits, Res.SIUnits, Res.UserUnits),
                Group(Res.UserUnitsGroup, String(894, 8), pos = StringFloat(890), String(906, 8), vel = StringFloat(902), String(918, 8), acl = StringFloat(914))));
            AddPage(new K3Page(this, Res.MotionPage, Float(960, ParamUnitType.VelocityUnit), Float(961, ParamUnitType.AccelerationUnit),
                Float(962, ParamUnitType.PositionUnit), Float(963, ParamUnitType.VelocityUnit), Int(964)));

            // Handlers run only after a successful write, once the row already shows the new
            // value; these two pass the raw value read back from the drive.
            motorType.Written += p => m_scaleUnitManager.SetMotorType(p.Value);
            displayType.Written += p => m_scaleUnitManager.SetDisplayUnitType(p.Value);
            // Find relies on String above having registered 894, 906 and 918 in m_params; each
            // handler passes the unit text as read back from the drive.
            m_params.Find(p => p.Number == 894).Written += p => m_scaleUnitManager.UpdateUserPositionUnits(p.ValueString);
            m_params.Find(p => p.Number == 906).Written += p => m_scaleUnitManager.UpdateUserVelocityUnits(p.ValueString);
            m_params.Find(p => p.Number == 918).Written += p => m_scaleUnitManager.UpdateUserAccelUnits(p.ValueString);
            // Scales reach the manager as the stored text, not as a parsed number.
            pos.Written += p => m_scaleUnitManager.UpdateUserPosScale(p.ValueString);
            vel.Written += p => m_scaleUnitManager.UpdateUserVelocityScale(p.ValueString);
            acl.Written += p => m_scaleUnitManager.UpdateUserAccelScale(p.ValueString);
        }

        /// <summary>Gives every velocity, position and acceleration parameter the manager's units and scales, and shows them.</summary>
        public void UpdateParamUnitScale()
        {
            // Group rows are in m_params too; they carry no unit kind, so ApplyUnitScale leaves
            // them alone, and their Refresh redraws only members whose rows are in a list.
            foreach (K3Parameter p in m_params)
            {
                ApplyUnitScale(p);
                p.Refresh();
            }
        }

        /// <summary>
        /// Sets only the unit text, leaving Div and Scale as they are. Matching goes through Kind,
        /// so VelocityUnit also reaches VelocityExtendUnit parameters, while passing
        /// VelocityExtendUnit itself matches nothing.
        /// </summary>
        public void UpdateParamUnit(ParamUnitType type, string unit)
        {
            foreach (K3Parameter p in m_params)
                if (Kind(p.UnitType) == type)
                {
                    p.Unit = unit;
                    p.Refresh();
                }
        }

        /// <summary>The drive's status items: one group a group of the drive's status file.</summary>
        public List<K3Parameter> ReadStatuses()
        {
            // Status items are not put in m_params, so unit updates never reach them; each call
            // builds new objects.
            List<K3Parameter> list = new List<K3Parameter>();
            int files, groups;
            string name;
            DeviceAccessObj.GetFileCount(0, out files);
            for (int f = 0; f < files; f++)
            {
                DeviceAccessObj.GetFileName(0, f, out name);
                // Any other file is skipped; if several files carried this name, the groups of all
                // of them would be added.
                if (name != StatusFile)
                    continue;
                DeviceAccessObj.GetGroupCount(0, f, out groups);
                for (int g = 0; g < groups; g++)
                {
                    int[] numbers;
                    DeviceAccessObj.GetGroupName(0, f, g, out name);
                    DeviceAccessObj.GetGroupParameters(0, f, g, out numbers);
                    // A null row makes the group build its own top-level row with the "+" expand
                    // symbol.
                    K3ListViewItem item = null;
                    K3ParameterGroup group = new K3ParameterGroup(DeviceAccessObj, name, ref item);
                    foreach (int n in numbers)
                    {
                        // Member rows are built at level 1, so their names appear indented by four
                        // spaces under the group.
                        K3ListViewItem member = new K3ListViewItem(1, "", "", false);
                        group.GroupMembers.Add(new K3Parameter(DeviceAccessObj, n, ParamAccessType.ReadOnly, ref member, ParamUnitType.FixUnit));
                    }
                    list.Add(group);
                }
            }
            return list;
        }

        /// <summary>
        /// Velocity parameters with the extended unit type take the same units and scales as
        /// ordinary velocity parameters.
        /// </summary>
        static ParamUnitType Kind(ParamUnitType type)
        {
            return type == ParamUnitType.VelocityExtendUnit ? ParamUnitType.VelocityUnit : type;
        }

        void ApplyUnitScale(K3Parameter p)
        {
            K3ScaleUnitManager m = m_scaleUnitManager;
            // Fixed-unit and unitless parameters fall through and keep the unit from the drive's
            // parameter description.
            switch (Kind(p.UnitType))
            {
                case ParamUnitType.VelocityUnit: p.Unit = m.VelUnit; p.Div = m.VelocityDiv; p.Scale = m.VelScale; break;
                case ParamUnitType.PositionUnit: p.Unit = m.PosUnit; p.Div = m.PositionDiv; p.Scale = m.PosScale; break;
                case ParamUnitType.AccelerationUnit: p.Unit = m.AclUnit; p.Div = m.AccelerationDiv; p.Scale = m.AclScale; break;
            }
        }

        /// <summary>
        /// Registration comes before applying units so the parameter is in m_params for later
        /// updates; the generic type lets callers keep the subtype.
        /// </summary>
        T Add<T>(T p) where T : K3Parameter
        {
            m_params.Add(p);
            ApplyUnitScale(p);
            return p;
        }

        /// <summary>
        /// A null row makes the parameter build its own top-level row; integers keep a fixed unit.
        /// </summary>
        K3Parameter Int(int number)
        {
            K3ListViewItem item = null;
            return Add(new K3Parameter(DeviceAccessObj, number, ParamAccessType.Write, ref item, ParamUnitType.FixUnit));
        }

        /// <summary>
        /// Div first comes from the drive's decimal digit count; ApplyUnitScale then replaces Div
        /// and Scale for velocity, position and acceleration kinds.
        /// </summary>
        K3Parameter Float(int number, ParamUnitType type)
        {
            K3ListViewItem item = null;
            return Add(new K3ParameterFloat(DeviceAccessObj, number, ParamAccessType.Write, ref item, type));
        }

        K3Parameter Enum(int number, int[] values, params string[] texts)
        {
            K3ListViewItem item = null;
            return Add(new K3ParameterEnum(DeviceAccessObj, number, values, texts, ParamAccessType.Write, ref item));
        }

        /// <summary>
        /// Text parameters are group members, so their rows are made here at level 1; each of the
        /// addressCount addresses holds two characters.
        /// </summary>
        K3Parameter String(int number, int addressCount)
        {
            K3ListViewItem item = new K3ListViewItem(1, "", "", false);
            return Add(new K3ParameterString(DeviceAccessObj, number, addressCount, ParamAccessType.Write, ref item, ParamUnitType.NoUnit));
        }

        /// <summary>
        /// A scale held as text in four addresses, up to eight characters.
        /// </summary>
        K3Parameter StringFloat(int number)
        {
            K3ListViewItem item = new K3ListViewItem(1, "", "", false);
            return Add(new K3ParameterStringFloat(DeviceAccessObj, number, 4, ParamAccessType.Write, ref item, ParamUnitType.NoUnit));
        }

        /// <summary>
        /// Members are made and registered before the group, so in m_params they come ahead of it.
        /// </summary>
        K3Parameter Group(string name, params K3Parameter[] members)
        {
            K3ListViewItem item = null;
            K3ParameterGroup group = new K3ParameterGroup(DeviceAccessObj, name, ref item);
            group.GroupMembers.AddRange(members);
            return Add(group);
        }
    }
}
