/*
 * Identity keys that compare the objects they hold by reference, without keeping those objects
 * alive. Each key fixes its hash at construction from the object's identity hash, so the hash
 * never changes after the object is collected. Equality by content needs a live target; once the
 * target is gone, only the same key instance matches.
 */
using System;
using System.Runtime.CompilerServices;
using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// Keys of DriveTreeView's shared tables: a form, a form with its device access, or one exact device access.
    /// They hold their objects weakly, so a collected form or device reads back as null.
    /// </summary>
    internal class APIFormID
    {
        private readonly WeakReference m_Form;
        private readonly int m_Hash;
        public APIFormID(RADrvAPIForm form)
        {
            m_Form = new WeakReference(form);
            // RuntimeHelpers.GetHashCode ignores any GetHashCode override, matching the reference
            // test in Equals. A null form hashes to 0.
            m_Hash = form == null ? 0 : RuntimeHelpers.GetHashCode(form);
        }
        public RADrvAPIForm Form { get { return m_Form.Target as RADrvAPIForm; } }
        public override bool Equals(object obj)
        {
            APIFormID id = obj as APIFormID;
            // After the form is collected, two separate keys for it are no longer equal, so a
            // table entry can then be found only through the exact key stored.
            return id != null && (ReferenceEquals(id, this) || (Form != null && ReferenceEquals(id.Form, Form)));
        }
        public override int GetHashCode() { return m_Hash; }
    }

    internal class ExactDA_ID
    {
        private readonly WeakReference m_DeviceAccess;
        private readonly int m_Hash;
        public ExactDA_ID(DeviceAccess deviceAccess)
        {
            m_DeviceAccess = new WeakReference(deviceAccess);
            m_Hash = deviceAccess == null ? 0 : RuntimeHelpers.GetHashCode(deviceAccess);
        }
        public DeviceAccess DeviceAccess { get { return m_DeviceAccess.Target as DeviceAccess; } }
        public override bool Equals(object obj)
        {
            ExactDA_ID id = obj as ExactDA_ID;
            // The same rule as APIFormID: a collected device access leaves only the identical key
            // instance equal.
            return id != null && (ReferenceEquals(id, this) || (DeviceAccess != null && ReferenceEquals(id.DeviceAccess, DeviceAccess)));
        }
        public override int GetHashCode() { return m_Hash; }
    }

    internal class APIFormDA_ID
    {
        private readonly APIFormID m_Form;
        private readonly ExactDA_ID m_DA;
        public APIFormDA_ID(RADrvAPIForm form, DeviceAccess deviceAccess)
        {
            m_Form = new APIFormID(form);
            m_DA = new ExactDA_ID(deviceAccess);
        }
        public RADrvAPIForm Form { get { return m_Form.Form; } }
        public DeviceAccess DeviceAccess { get { return m_DA.DeviceAccess; } }
        public override bool Equals(object obj)
        {
            APIFormDA_ID id = obj as APIFormDA_ID;
            // Both parts must match by their own rules, so if either object has been collected,
            // separate pair keys stop being equal.
            return id != null && (ReferenceEquals(id, this) || (id.m_Form.Equals(m_Form) && id.m_DA.Equals(m_DA)));
        }
        /// <summary>
        /// XOR of the two fixed part hashes: keys built from the same form and device access always
        /// hash alike, as Equals requires.
        /// </summary>
        public override int GetHashCode() { return m_Form.GetHashCode() ^ m_DA.GetHashCode(); }
    }
}
