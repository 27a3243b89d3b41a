/*
 * Restricts which characters a text box accepts by filtering WM_CHAR messages according to its
 * TextBoxType. Rejected characters are dropped before the base TextBox sees them.
 */
using System;
using System.Windows.Forms;

namespace Kinetix3_Configuration_Wizard
{
    public class K3TextBox : TextBox
    {
        /// <summary>
        /// Any value other than FloatType or StringType uses the digits-and-colon filter in
        /// WndProc.
        /// </summary>
        private K3TextBoxType m_textBoxType;

        public K3TextBoxType TextBoxType
        {
            set
            {
                m_textBoxType = value;
            }
        }

        // Constants
        private int WM_CHAR = 0x0102;

        // Internal Variables
        private System.ComponentModel.IContainer components = null;

        //
        //  Constructor
        //
        public K3TextBox()
        {
            InitializeComponent();
        }

        //
        //  Methods
        //
        [System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags = System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)]
        protected override void WndProc(ref System.Windows.Forms.Message m)
        {
            // Only character messages are filtered; other messages, such as key-down or paste, go
            // straight to the base class.
            if (m.Msg == WM_CHAR)
            {
                if (m_textBoxType == K3TextBoxType.FloatType)
                {
                    // Float boxes accept digits, backspace (8), '.', '-' and '+'.
                    if (((m.WParam.ToInt32() >= '0') && (m.WParam.ToInt32() <= '9')) ||
                        (m.WParam.ToInt32() == 8) ||
                        (m.WParam.ToInt32() == '.') ||
                        (m.WParam.ToInt32() == '-') ||
                        (m.WParam.ToInt32() == '+'))
                    {
                    }
                    else
                        return;
                }
                else if (K3TextBoxType.StringType == m_textBoxType)
                {
                    // String boxes accept any character code up to 0x7F, the ASCII range, which
                    // includes control characters such as backspace.
                    if (m.WParam.ToInt32() <= 0x7F)
                    {
                    }
                    else
                    {
                        return;
                    }
                }
                else 
                {
                    if (((m.WParam.ToInt32() >= '0') && (m.WParam.ToInt32() <= '9')) ||
                        (m.WParam.ToInt32() == ':') ||
                        (m.WParam.ToInt32() == 8))  //backspace must be enabled for text boxes
                    {
                    }
                    else
                        return;
                }
            }

            // Returning before this line discards the character, so it never reaches the text.
            base.WndProc(ref m);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


        private void InitializeComponent()
        {
        }
    }
}
