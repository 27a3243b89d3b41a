/*
 * Wraps the executable configuration of one assembly and reads and writes its appSettings entries.
 * Both setters set a dirty flag. Save writes the file only while that flag is set, and Dispose
 * calls Save, so a using block keeps any edits when it exits.
 */
using System;
using System.Configuration;
using System.Reflection;

namespace DataLoggingWizard
{
    public class ConfigFileAccess : IDisposable
    {
        private Assembly m_executingAssembly;
        private System.Configuration.Configuration m_configuration;
        /// <summary>
        /// Set by the two setters and cleared after a write. Edits made directly through the
        /// Configuration property never set it, so Save skips them.
        /// </summary>
        private bool m_bSaveNeeded;

        public ConfigFileAccess(Assembly executingAssembly)
        {
            m_executingAssembly = executingAssembly;
            // Opened once here. Every later read and write works on this in-memory copy until Save
            // runs.
            m_configuration = ConfigurationManager.OpenExeConfiguration(m_executingAssembly.Location);
        }

        public bool TryGetAppSetting_Setting(String key, out String value)
        {
            value = null;
            if (m_configuration.AppSettings.Settings[key] != null)
            {
                value = m_configuration.AppSettings.Settings[key].Value;
                return true;
            }
            return false;
        }

        public System.Configuration.Configuration Configuration
        {
            get { return m_configuration; }
        }

        /// <summary>
        /// Updates only keys that already exist. An absent key returns false and is not added,
        /// unlike SetAppSetting_Setting.
        /// </summary>
        public bool TrySetAppSetting_Setting(String key, String value)
        {
            if (m_configuration.AppSettings.Settings[key] != null)
            {
                m_configuration.AppSettings.Settings[key].Value = value;
                m_bSaveNeeded = true;
                return true;
            }
            return false;
        }

        public void SetAppSetting_Setting(String key, String value)
        {
            if (m_configuration.AppSettings.Settings[key] != null)
            {
                m_configuration.AppSettings.Settings[key].Value = value;      
            }
            else
            {
                m_configuration.AppSettings.Settings.Add(key, value);      
            }

            m_bSaveNeeded = true;
        }

        public void Save()
        {
            if (m_bSaveNeeded)
            {
                m_configuration.Save();
                m_bSaveNeeded = false;
            }
        }


        public void Dispose()
        {
            Save();
        }
    }
}
