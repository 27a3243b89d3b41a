/*
 * Keeps a list of trusted names, either wizards or publishers, and persists it per user in
 * isolated storage as one encrypted file per kind. The file holds the count on its first line,
 * followed by one name per line, encrypted with RADrvWizardCrypt. IsTrusted replaces the in-memory
 * list with the file's contents before looking a name up. AddTrustedItem appends to the in-memory
 * list and rewrites the whole file from it, so calling IsTrusted first keeps names already saved.
 */
using System;
using System.Collections;
using System.IO;
using System.IO.IsolatedStorage;
using System.ComponentModel;

namespace GalroLia
{
	/// <summary>
	/// Summary description for RADrvWizardTrustList.
	/// </summary>
	public class RADrvWizardTrustList: ArrayList  
	{
		public enum TrustItemType : int
		{
			Wizard = 0,
			Publisher = 1
		}
		/// <summary>
		/// Chooses the storage file: trustpublisherlist.txt for publishers, trustedwizardlist.txt
		/// for wizards.
		/// </summary>
		TrustItemType myTrustItemType;
		public RADrvWizardTrustList():base()
		{
			Capacity = 16;
			myTrustItemType = TrustItemType.Wizard;
		}
		public RADrvWizardTrustList(TrustItemType trustItemType, int capacity):base()
		{
			myTrustItemType = trustItemType;
			Capacity = capacity;
		}
		public void AddTrustedItem(string trustedItemName)
		{
            string filename;
			// Added in memory before the file name is chosen. Duplicates are not checked, so a
			// name can be stored twice.
			Add(trustedItemName);

			IsolatedStorageFile isoFile = IsolatedStorageFile.GetUserStoreForAssembly();

            switch (myTrustItemType)
            {
                case TrustItemType.Publisher:
                    filename = "trustpublisherlist.txt";
                    break;
                case TrustItemType.Wizard:
                    filename = "trustedwizardlist.txt";
                    break;
                default:
                    return;
            }

            try
            {
                // An existing file is deleted first because the stream below uses CreateNew, which
                // fails if the file exists. Errors from the delete are ignored.
                if (isoFile.GetFileNames(filename).GetLength(0) != 0)
                    isoFile.DeleteFile(filename);
            }
            catch (Exception e)
            {
            }

            BinaryWriter bw = null;

            try
            {
                try
                {
                    IsolatedStorageFileStream isoStream = new IsolatedStorageFileStream(filename, FileMode.CreateNew, isoFile);
                    bw = new BinaryWriter(isoStream);

                    // For two names A and B, the text before encryption is "2\nA\nB\n".
                    string str1 = Count.ToString();
                    str1 += '\n';

                    int i;

                    for (i = 0; i < Count; i++)
                    {
                        str1 += this[i].ToString();
                        str1 += '\n';
                    }

                    RADrvWizardCrypt crypt = new RADrvWizardCrypt();

                    byte[] encryptedStr1 = crypt.Encrypt(str1);

                    // Writes the raw encrypted bytes with no length prefix; IsTrusted reads back
                    // the whole stream length.
                    bw.Write(encryptedStr1);

                    bw.Flush();
                    bw.Close();
                }
                // File could not be created
                catch (Exception e)
                {
                }
            }
            finally
            {
                if (bw != null)
                    bw.Close();
            }
		}
		public bool IsTrusted(string itemName)
		{
			IsolatedStorageFile isoFile;

			try
			{
				// If the store can't be obtained, the item counts as untrusted.
				isoFile = IsolatedStorageFile.GetUserStoreForAssembly();
			}
			catch(IsolatedStorageException isoException)
			{
				string ignoreString;
				ignoreString = isoException.Message;

				return false;
			}
			string filename;

			switch (myTrustItemType)
			{
				case TrustItemType.Publisher:
					filename = "trustpublisherlist.txt";
					break;
				case TrustItemType.Wizard:
					filename = "trustedwizardlist.txt";
					break;
				default:
					return false;
			}

            try
            {
                //	Check if file exists
                if (isoFile.GetFileNames(filename).GetLength(0) != 0)
                {
                    IsolatedStorageFileStream isoStream = new IsolatedStorageFileStream(filename, FileMode.Open, isoFile);
                    BinaryReader br = null;

                    try
                    {
                        // The in-memory list is rebuilt from the file, so names added but not
                        // saved are dropped.
                        Clear();

                        br = new BinaryReader(isoStream);
                        //	Find the length of the stream
                        int len = (int)isoStream.Length;
                        //	Read the file contents
                        byte[] chars = br.ReadBytes(len);

                        RADrvWizardCrypt crypt = new RADrvWizardCrypt();

                        string trustItemNames = crypt.Decrypt(chars);

                        string[] items = trustItemNames.Split('\n');

                        int i = 0;

                        TypeConverter intTypeConverter = TypeDescriptor.GetConverter(typeof(System.Int32));

                        // The first line says how many following lines are names. Any NUL tail
                        // from decryption falls after the last newline and is never read. A count
                        // larger than the lines present throws and lands in the catch below.
                        int nbrItems = (int)intTypeConverter.ConvertFromString(items[0]);

                        for (i = 0; i < nbrItems; i++)
                            Add(items[i + 1]);
                    }
                    // File could not be opened
                    catch (Exception e)
                    {
                        br.Close();
                        try
                        {
                            // An unreadable file is deleted, which removes every trusted name of
                            // this kind, and the method returns false.
                            isoFile.DeleteFile(filename);
                        }
                        catch (Exception e2)
                        {
                        }
                        return false;
                    }

                    br.Close();
                    // ArrayList.IndexOf compares with string equality, so case and spacing must
                    // match exactly.
                    if (IndexOf(itemName) != -1)
                        return true;
                    return false;
                }
            }
            catch(Exception e)
            {
				// must be no trust list
				try
				{
					// Other failures also try to delete the file. When no file exists, control
					// simply falls through to false.
					isoFile.DeleteFile(filename);
				}
				catch(Exception e2)
				{
				}
			}

			return false;
		}
	}
}
