/*
 * Class-only attribute holding compatible client versions parsed from one comma-separated string
 * at construction. Entries are trimmed and empty ones dropped. GetMajMinRev splits an entry into
 * major and minor numbers, and GetClientVersion returns it as text.
 */
using System;
using System.Collections;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace ZenmeTro
{
	[AttributeUsage(AttributeTargets.Class)] 
	public class SupportedClientVersionAttribute : System.Attribute
	{
		protected ArrayList ArrayCompatibleClientVersion;

		public SupportedClientVersionAttribute(string strCompatibleClientVersion)
		{
			ArrayCompatibleClientVersion = ParseCompatibleVersionsString(strCompatibleClientVersion);
		}

		public ArrayList ParseCompatibleVersionsString(string strCompatibleClientVersion)
		{
			ArrayList ArrayTemp = new ArrayList();
			// Null or empty input yields an empty list rather than an exception.
			if ((strCompatibleClientVersion == null) || (strCompatibleClientVersion.Length<1))
				return ArrayTemp;

			string[] strArray =System.Text.RegularExpressions.Regex.Split(strCompatibleClientVersion, ",");
			foreach (string s in strArray)
			{
				string strTrimmed = s.Trim(); //trim whitespace
				// Empty entries are dropped.
				if (strTrimmed.Length > 0)
					ArrayTemp.Add(strTrimmed);
			}

			return ArrayTemp;
		
		}

		/// <summary>
		/// An index at or past the count returns true with both values -1; any parse or index
		/// failure returns false. For example '7.3' gives 7 and 3 and '12' gives 12 and 0. '1.2.3'
		/// fails on '1.2', and '1.x' returns false with MajRev already 1.
		/// </summary>
		public bool GetMajMinRev( int i, out int MajRev, out int MinRev )
		{
			MajRev = -1;
			MinRev = -1;

			try
			{
				if (ArrayCompatibleClientVersion.Count <= i)
					return true;


				string strItem = ArrayCompatibleClientVersion[i].ToString();
				int nIndexOfLine = strItem.LastIndexOf(".");
				string str;
				if (nIndexOfLine < 0)
				{
					MinRev = 0;
					MajRev = Convert.ToInt32(strItem, 10);
				}
				else
				{
					str = strItem.Substring(0, nIndexOfLine);
					MajRev = Convert.ToInt32(str, 10);
					str = strItem.Substring(nIndexOfLine + 1, strItem.Length - nIndexOfLine - 1);
					MinRev = Convert.ToInt32(str, 10);
				}


				return true;
			}
			catch
			{
				return false;
			}
		}

		public string GetClientVersion(int i)
		{
			return ArrayCompatibleClientVersion[i].ToString();
		}

		/// <summary>
		/// Returns the attribute's own list, so edits through it change what GetMajMinRev and
		/// GetClientVersion see.
		/// </summary>
		public ArrayList ClientVersions
		{
			get
			{
				return ArrayCompatibleClientVersion;
			}
		}
	}
}
