/*
 * Finds the diagram-set file that matches the device on a port and turns it into a tree of
 * DiagramDoc nodes. The constructor reads the device's brand, family, config, custom and revision
 * codes, maps the UI culture to a language index and sets the root folder. DiagramExists runs
 * FindDiagramSet, which caches the chosen path in m_ExactDiagramPath and its base name in
 * m_DiagramName; CreateDiagrams needs both, opens the file as a compound file, reads its
 * DeviceDiagramSet stream and links documents by parent and child IDs. MfcSerializeHelpers decodes
 * the archive ints, colors and strings that the Deserialize methods read, with widths set by
 * DrawDocVersion.
 */
using Microsoft.Win32;
using ZenmeTro;
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Text;
using System.Threading;

namespace ValnoZa
{
    public class DiagramAccess2
    {
        /// <summary>
        /// GetClass prefixes class names from the archive with this, so every class a diagram
        /// stream names must be in this namespace.
        /// </summary>
        public const string Namespace = "ValnoZa";

        private DeviceAccess DeviceAccessObj;

        private int m_Brand;
        private int m_Language;
        private int m_Family;
        private int m_Config;
        private int m_MajorRev;
        private int m_MinorRev;
        private int m_Custom;
        private int m_Port;
        private string m_DiagramPath;
        private string m_DiagramName = string.Empty;
        private string m_ExactDiagramPath;
        /// <summary>
        /// Nothing here changes it, so every version test shown (3, 4, 5, 11) passes and the
        /// version-8 special case in the helpers is never taken.
        /// </summary>
        private int m_DrawDocVersion = 18;
        /// <summary>
        /// Zero until CreateDiagrams reads the stream's first int.
        /// </summary>
        private int m_DeviceDiagramSetVersion = 0;

        /// <summary>
        /// Gets the Port value.
        /// </summary>
        public int Port { get { return m_Port; } }

        /// <summary>
        /// Gets the path to the current diagram file, if found by the DiagramExists property value.
        /// </summary>
        /// <value>The diagram file.</value>
        public string DiagramFile { get { return DiagramExists ? m_ExactDiagramPath : null; } }

        public DiagramAccess2(DeviceAccess deviceAccess, int port, bool EnglishDefault)
        {
            this.m_Port = port;
            this.DeviceAccessObj = deviceAccess;

            string Revision;
            // Stops at the first call returning nonzero and throws with the device's LastError, so
            // a constructed object always has all codes filled.
            if (this.DeviceAccessObj.GetBrandCode(port, out this.m_Brand) != 0 ||
                this.DeviceAccessObj.GetFamilyCode(port, out this.m_Family) != 0 ||
                this.DeviceAccessObj.GetConfigCode(port, out this.m_Config) != 0 ||
                this.DeviceAccessObj.GetCustomCode(port, out this.m_Custom) != 0 ||
                this.DeviceAccessObj.GetProductRev(port, out this.m_MajorRev, out this.m_MinorRev, out Revision) != 0)
            {
                throw new Exception(this.DeviceAccessObj.LastError);
            }

            // Stays -1 when the UI language is not among the ten listed; DiagramExists then falls
            // back to index 0.
            this.m_Language = -1;
            var lcid = Thread.CurrentThread.CurrentUICulture.LCID;
            // Keeps the primary-language bits of the LCID: 0x0409 & 0x3FF is 0x009, giving index
            // 0.
            lcid &= 0x3FF;
            if (lcid == 0x9)
                this.m_Language = 0;
            else if (lcid == 0xC)
                this.m_Language = 1;
            else if (lcid == 0xA)
                this.m_Language = 2;
            else if (lcid == 0x10)
                this.m_Language = 3;
            else if (lcid == 0x7)
                this.m_Language = 4;
            else if (lcid == 0x11)
                this.m_Language = 5;
            else if (lcid == 0x16)
                this.m_Language = 6;
            else if (lcid == 0x04)
                this.m_Language = 7;
            else if (lcid == 0x19)
                this.m_Language = 8;
            else if (lcid == 0x13)
                this.m_Language = 9;

            // A registry value overrides the default folder under Program Files; a missing key or
            // value falls back to that default.
            var root = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Fenlevio Automation\Common");
            string diagramPath = null;
            if (root != null)
                diagramPath = (string)root.GetValue("Diagrams Path");
            if (diagramPath == null)
                diagramPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), @"Fenlevio Automation\Common\Diagrams");
            this.m_DiagramPath = diagramPath;
        }

        /// <summary>
        /// Gets a flag indicating whether a device diagram for the product revision of port can be found.  
        /// If diagram exists, it can be obtained via the DiagramFile property.
        /// </summary>
        public bool DiagramExists
        {
            // Once a path is cached it is reused without touching the disk. A failed search leaves
            // the field null, so the next get searches again; any exception reads as false.
            get
            {
                try
                {
                    if (!string.IsNullOrEmpty(this.m_ExactDiagramPath))
                        return true;
                    //method1
                    if (this.FindDiagramSet(this.m_Language, false, out this.m_ExactDiagramPath) && !string.IsNullOrEmpty(this.m_ExactDiagramPath))
                        return true;
                    //method2
                    if (this.m_Language != 0 && this.FindDiagramSet(0, false, out this.m_ExactDiagramPath) && !string.IsNullOrEmpty(this.m_ExactDiagramPath))
                        return true;
                    return false;
                }
                catch
                {
                    return false;
                }
            }
        }

        private bool FindDiagramSet(int language, bool bExactVerMatch, out string diagramSetPath)
        {
            diagramSetPath = null;

            // One folder per brand, language, and family plus custom, each as four hex digits:
            // brand 1, language 0, family 0x90, custom 0 give B_0001\L_0000\F_00900000.
            var directory = $@"{this.m_DiagramPath}\B_{this.m_Brand:X4}\L_{language:X4}\F_{this.m_Family:X4}{this.m_Custom:X4}";
            var di = new DirectoryInfo(directory);
            if (!di.Exists)
            {
                return false;
            }

            var specialFamily = false;
            // Families 0, 255 and 0xA0, and the two PM families below, change which code fields
            // the later passes wildcard.
            if (m_Family == 0 || m_Family == 255 || m_Family == 0xA0)  //handle special "none" and AnyFactorySoftware cases
                specialFamily = true;

            var isPMDrive = false;
            if (this.m_Family == 0x90 || this.m_Family == 0x91)  //devices using PM electronic signature
                isPMDrive = true;

            // Fixed-width name: brand, language, family, config and custom as four hex digits each
            // (offsets 0, 4, 8, 12, 16), then major and minor revision as three decimals (offsets
            // 20 and 23). Brand 1, language 0, family 0x20, config 5, custom 0, revision 2.3 give
            // 00010000002000050000002003.dds.
            var fileName = $@"{this.m_Brand:X4}{language:X4}{this.m_Family:X4}{this.m_Config:X4}{this.m_Custom:X4}{this.m_MajorRev:d3}{this.m_MinorRev:d3}.dds";
            var fi = di.GetFiles(fileName, SearchOption.TopDirectoryOnly);
            if (fi.Length > 0) {
                diagramSetPath = fi[0].FullName;
                // The base name is later the sub-storage name that CreateDiagrams opens.
                this.m_DiagramName = fi[0].Name.Substring(0, fi[0].Name.Length - fi[0].Extension.Length);
                return true;
            }

            //try again, with any minor revision
            var fileName3 = fileName;
            // Second pass keeps the revision and wildcards code fields: custom 0 with a special or
            // PM family frees the custom field; custom 0 otherwise frees config and custom;
            // nonzero custom frees config; nonzero custom with a special or PM family repeats the
            // exact name.
            if (this.m_Custom == 0 && (specialFamily || isPMDrive))
                fileName = fileName3.Substring(0, 16) + "????" + fileName3.Substring(20);
            else if (this.m_Custom == 0 && !specialFamily && !isPMDrive)
                fileName = fileName3.Substring(0, 12) + "????????" + fileName3.Substring(20);
            else if (!specialFamily && !isPMDrive)
                fileName = fileName3.Substring(0, 12) + "????" + fileName3.Substring(16);
            fi = di.GetFiles(fileName, SearchOption.TopDirectoryOnly);
            if (fi.Length > 0)
            {
                diagramSetPath = fi[0].FullName;
                this.m_DiagramName = fi[0].Name.Substring(0, fi[0].Name.Length - fi[0].Extension.Length);
                return true;
            }

            // Both callers pass false, so the next pass runs whenever the second one misses: it
            // also wildcards both revision fields, or only them when custom is nonzero with a
            // special or PM family.
            if (bExactVerMatch)
                return false;

            //neither find exact match nor match with any minor revision. try applicable diagram file with highest revision not above current firmware
            if (this.m_Custom == 0 && (specialFamily || isPMDrive))
                fileName = fileName3.Substring(0, 16) + "??????????" + fileName3.Substring(26);
            else if (this.m_Custom == 0 && !specialFamily && !isPMDrive)
                fileName = fileName3.Substring(0, 12) + "??????????????" + fileName3.Substring(26);
            else if (!specialFamily && !isPMDrive)
                fileName = fileName3.Substring(0, 12) + "????" + fileName3.Substring(16, 4) + "??????" + fileName3.Substring(26);
            else
                fileName = fileName3.Substring(0, 20) + "??????" + fileName3.Substring(26);

            // Best candidate so far; mam and mim start at -1 so the first qualifying file wins
            // until a higher one appears.
            var ma = -1;
            var mi = -1;
            var mam = -1;
            var mim = -1;
            FileInfo fiTemp = null;
            fi = di.GetFiles(fileName);
            foreach (var tempFI in fi)
            {
                // Names whose revision digits don't parse are skipped. Device 2.3 with files at
                // 1.5, 2.1 and 2.4: 2.4 is above the device, 2.1 beats 1.5, so 2.1 is chosen.
                if (int.TryParse(tempFI.Name.Substring(20, 3), out ma) && int.TryParse(tempFI.Name.Substring(23, 3), out mi))
                {
                    if (ma < this.m_MajorRev || (ma == this.m_MajorRev && mi <= this.m_MinorRev))
                    {
                        if (ma > mam || (ma == mam && mi > mim))
                        {
                            mam = ma;
                            mim = mi;
                            fiTemp = tempFI;
                        }
                    }
                }
            }
            if (fiTemp != null)
            {
                diagramSetPath = fiTemp.FullName;
                this.m_DiagramName = fiTemp.Name.Substring(0, fiTemp.Name.Length - fiTemp.Extension.Length);
                return true;
            }

            return false;
        }  //FindDiagramSet

        /// <summary>
        /// Creates a diagram tree for the port device.
        /// </summary>
        public DiagramTreeNode CreateDiagrams(DiagramSet diagramSet, DiagramRootID key, ThreadID mainThreadId)
        {
            // Declared outside the try so finally can dispose what was opened.
            DiagramTreeNode diagramTreeRoot = null;
            OpenMcdf.RootStorage pIRootStorage = null;
            OpenMcdf.Storage diagramFileStorage = null;  //dds container
            OpenMcdf.CfbStream diagramCache = null;
            try
            {
                // This also sets m_DiagramName through FindDiagramSet, which the storage lookup
                // below needs.
                if (!this.DiagramExists)
                    return null;
                if (string.IsNullOrEmpty(this.m_DiagramName))
                    return null;
                if (diagramSet.CancelDiagramAdd)
                    return null;
                // Opens the file, then the sub-storage named after the file, then its
                // DeviceDiagramSet stream. The cancel flag is checked between steps so a cancelled
                // add stops early. The finally block releases whatever was opened. A file that is
                // not a compound file throws here and gives no diagrams.
                pIRootStorage = OpenMcdf.RootStorage.OpenRead(this.m_ExactDiagramPath);

                if (diagramSet.CancelDiagramAdd)
                    return null;
                if (!pIRootStorage.TryOpenStorage(this.m_DiagramName, out diagramFileStorage) ||
                    diagramFileStorage == null)
                {
                    return null;
                }
                if (diagramSet.CancelDiagramAdd)
                    return null;
                if (!diagramFileStorage.TryOpenStream("DeviceDiagramSet", out diagramCache) ||
                   diagramCache == null)
                {
                    return null;
                }
                if (diagramSet.CancelDiagramAdd)
                    return null;

                // Unicode encoding makes ReadChars in ReadBstr take UTF-16 code units.
                var reader = new BinaryReader(diagramCache, Encoding.Unicode);
                this.m_DeviceDiagramSetVersion = reader.ReadInt32();
                // Only stream versions 1 to 4 are read; others give no tree.
                if (this.DeviceDiagramSetVersion > 4 || this.DeviceDiagramSetVersion < 1)
                    return null;
                // Version 1 has an extra leading CString, read and discarded to reach the shared
                // layout.
                if (this.DeviceDiagramSetVersion == 1)
                {
                    //schema parmeter in diagram.cpp
                    _ = MfcSerializeHelpers.ReadCString(reader);
                }
                _/*bitnum*/ = reader.ReadUInt32();
                var tag = reader.ReadInt32();

                diagramTreeRoot = new DiagramTreeNode(null, null);
                var documents = new System.Collections.Generic.SortedList<int, DiagramDoc>();
                var brand = MfcSerializeHelpers.ReadBstr(reader);
                // Each DiagramDoc constructor reads its own record from the shared reader, so
                // documents must be built in stream order.
                var count = reader.ReadInt32();
                DiagramDoc document;
                for (var i = 0; i < count; i++)
                {
                    document = new DiagramDoc(diagramSet, key.DeviceAccess, Port, reader, diagramFileStorage, this);
                    // Keyed by diagram ID, so a duplicate ID replaces the earlier document; the
                    // SortedList keeps IDs ascending.
                    documents[document.DiagramID.Diagram] = document;
                    if (diagramSet.CancelDiagramAdd)
                        return null;
                }
                DiagramTreeNode node;
                for (var i = 0; i < documents.Count; i++)
                {
                    // Top-level documents have ParentDiagram zero or less; each placed document is
                    // nulled so it is attached once. Nulling keeps Count and keys, so the index
                    // loop stays valid.
                    if (documents.Values[i] != null && documents.Values[i].ParentDiagram <= 0)
                    {
                        node = new DiagramTreeNode(diagramTreeRoot, documents.Values[i]);
                        diagramTreeRoot.Add(node);
                        documents[documents.Keys[i]] = null;
                        this.ConstructTree(node, documents);
                    }
                }
            }
            catch
            {
                // Any read failure, such as a stream ending early, gives null rather than a
                // partial tree.
                diagramTreeRoot = null;
            }
            finally
            {
                if (diagramCache != null)
                    diagramCache.Dispose();
                if (pIRootStorage != null)
                    pIRootStorage.Dispose();
            }

            return diagramTreeRoot;
        }  //CreateDiagrams

        /// <summary>
        /// Depth-first: attaches each child ID that is still present and not yet placed, then
        /// recurses. Nulling placed entries stops a cycle from looping and a shared child from
        /// appearing twice; documents no root reaches stay out of the tree.
        /// </summary>
        private void ConstructTree(IDiagramTreeNode diagramTreeNode, System.Collections.Generic.SortedList<int, DiagramDoc> documents)
        {
            DiagramDoc childDocument;
            DiagramTreeNode childTreeNode;
            foreach(var diagram in diagramTreeNode.DiagramDoc.ChildDiagrams)
            {
                if (documents.TryGetValue(diagram, out childDocument) && childDocument != null)
                {
                    childTreeNode = new DiagramTreeNode(diagramTreeNode, childDocument);
                    diagramTreeNode.Add(childTreeNode);
                    documents[diagram] = null;
                    this.ConstructTree(childTreeNode, documents);
                }
            }
        }  //ConstructTree

        public int DrawDocVersion { get { return this.m_DrawDocVersion; } }
        public int DeviceDiagramSetVersion { get { return this.m_DeviceDiagramSetVersion; } }

    }  //class DiagramAccess2

    internal class MfcSerializeHelpers
    {
        /// <summary>
        /// Reads left, top, right, bottom and converts to width and height: left 10, right 30 gives
        /// width 20.
        /// </summary>
        public static System.Drawing.Rectangle ReadArchiveRectangle(CArchive archive, BinaryReader reader)
        {
            var nLeft = MfcSerializeHelpers.ReadArchiveInt(archive, reader);
            var nTop = MfcSerializeHelpers.ReadArchiveInt(archive, reader);
            var nRight = MfcSerializeHelpers.ReadArchiveInt(archive, reader);
            var nBottom = MfcSerializeHelpers.ReadArchiveInt(archive, reader);
            return new System.Drawing.Rectangle(nLeft, nTop, nRight - nLeft, nBottom - nTop);
        }

        /// <summary>
        /// FromArgb(int) reads the value as ARGB with alpha in the top byte: 0x000000FF gives A 0,
        /// R 0, G 0, B 255.
        /// </summary>
        public static System.Drawing.Color ReadColor(BinaryReader reader)
        {
            var val = reader.ReadInt32();
            return System.Drawing.Color.FromArgb(val);
        }

        /// <summary>
        /// Version 8 always stores 32 bits. Other versions store 16 bits, where 0xFFFF means a
        /// 32-bit value follows only above version 8: at version 18, bytes FF FF 00 00 01 00 give
        /// 0x10000.
        /// </summary>
        public static uint ReadArchiveUInt(CArchive archive, BinaryReader reader)
        {
            var diagramArchive = archive as DiagramArchive;
            var nVersion = diagramArchive.DiagramAccess.DrawDocVersion;
            if (nVersion == 8)
            {
                //revision 8 only (2012.09.12)
                return reader.ReadUInt32();
            }
            var bigversion = reader.ReadUInt16();
            if (bigversion != 0xffff || nVersion < 8) //handle old versions that save 16 bit positive integers
                return bigversion;
            return reader.ReadUInt32();
        }

        /// <summary>
        /// Same scheme as ReadArchiveUInt but the escape is 0x8000; a value in the 16-bit form is
        /// returned unsigned, so it ranges 0 to 65535.
        /// </summary>
        public static int ReadArchiveInt(CArchive archive, BinaryReader reader)
        {
            var diagramArchive = archive as DiagramArchive;
            var nVersion = diagramArchive.DiagramAccess.DrawDocVersion;
            if (nVersion == 8)
            {
                //revision 8 only (2012.09.12)
                return reader.ReadInt32();
            }
            var bigversion = reader.ReadUInt16();
            if (bigversion != 0x8000 || nVersion < 8) //handle old versions that save 15 bit positive integers
                return bigversion;
            return reader.ReadInt32();
        }

        #region MFCStringHandling
        /// <summary>
        /// Byte-length prefix, halved to a char count; the last char read is dropped. A prefix of
        /// 10 reads 5 chars and returns 4.
        /// </summary>
        public static string ReadBstr(BinaryReader reader)
        {
            var length = reader.ReadInt32() / 2;
            var chars = reader.ReadChars(length);
            return new string(chars, 0, chars.Length - 1);
        }

        /// <summary>
        /// Reads a CString: a length, or the 0xFFFFFFFF marker followed by a second length meaning
        /// UTF-16 text. Bytes FF FE FF 03 mark wide text of 3 chars, read as 6 bytes. Narrow text
        /// maps each byte straight to a char code 0 to 255; a zero length returns empty.
        /// </summary>
        public static string ReadCString(BinaryReader reader)
        {
            // read length
            var bigChars = false;
            var count = ReadCStringLength(reader);
            if (count == 0xffffffff)
            {
                bigChars = true;
                count = ReadCStringLength(reader);
                if (count == 0xffffffff)
                {
                    throw new ArgumentException();
                }
            }
            if (count == 0)
                return string.Empty;
            var countReadSize = (int)count;
            if (bigChars)
                countReadSize *= 2;
            var byteArray = reader.ReadBytes(countReadSize);

            if (bigChars)
            {
                var sb = new StringBuilder();
                for (var i = 0; i < countReadSize - 1; i += 2)
                {
                    // Low byte first.
                    sb.Append((char)(byteArray[i] + byteArray[i + 1] * 0x100));
                }
                return sb.ToString();
            }
            else
            {
                var sb = new StringBuilder();
                for (var i = 0; i < countReadSize; i++)
                {
                    sb.Append((char)byteArray[i]);
                }
                return sb.ToString();
            }
        }

        /// <summary>
        /// A byte under 0xFF is the length; otherwise a 16-bit word follows, where 0xFFFE is the
        /// wide marker and 0xFFFF means a 32-bit length follows. Bytes FF 00 01 give 256.
        /// </summary>
        private static uint ReadCStringLength(BinaryReader reader)
        {
            var nByteOut = reader.ReadByte();
            if (nByteOut < 0xff)
                return nByteOut;
            var nWordOut = reader.ReadUInt16();
            if (nWordOut == 0xfffe)
                return 0xffffffff;
            if (nWordOut == 0xffff)
                return reader.ReadUInt32();
            else
                return nWordOut;
        }
        #endregion MFCStringHandling
    }  //class MfcSerializeHelpers
}
