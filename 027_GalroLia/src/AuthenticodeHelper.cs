/*
 * Checks the Authenticode signature embedded in a PE file and gathers the details the confirmation
 * dialog shows. CheckAuthenticode opens the file and reads its first 4096-byte block to locate the
 * certificate table. It decodes and verifies the CMS blob stored there, then recomputes the file
 * digest by streaming the file through GetHash and compares it with the digest recorded in the
 * signature. It then builds the signer's certificate chain, evaluated at the counter-signer's
 * signing time when one is found. Results are kept in fields and read back through the properties
 * and ShowCerts, so they reflect the last check that got far enough to set them.
 */
using System;
using System.Text;
using System.IO;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Pkcs;

namespace GalroLia
{
    public class AuthenticodeHelper
    {
        const string spcStatementTypeOID = "1.3.6.1.4.1.311.2.1.11";
        const string spcSpOpusInfoOID = "1.3.6.1.4.1.311.2.1.12";
        const string timeStamp = "1.2.840.113549.1.9.5";

        /// <summary>
        /// Reused across calls. CopyFrom overwrites it only when a counter-signer attribute
        /// matches, and signingTimeValid says whether its value belongs to the current check.
        /// </summary>
        Pkcs9SigningTime signingTime = new Pkcs9SigningTime();

        SignedCms signedCms = new SignedCms();
        /// <summary>
        /// Holds the first block after ReadFirstBlock. GetHash relies on it still holding that
        /// block when it starts, then reuses it as its read buffer, so the first block is gone once
        /// hashing ends.
        /// </summary>
        byte[] fileblock;
        FileStream fs;

        /// <summary>
        /// Zero means the headers have not been read for the current stream. Close resets it, so
        /// the next GetSecurityEntry or GetHash call rereads the first block.
        /// </summary>
        int blockNo;
        /// <summary>
        /// Number of bytes actually read into fileblock. GetHash may shorten it to the table offset
        /// when the certificate table begins inside the first block.
        /// </summary>
        int blockLength;
        int peOffset;

        /// <summary>
        /// Offset and size of the certificate table, taken from the PE data directory. The CMS blob
        /// starts 8 bytes into the table.
        /// </summary>
        int dirSecurityOffset;
        int dirSecuritySize;
        bool signingTimeValid;

        string fileInfoName;
        string fileInfoUrl;
        string publisherName;
        string caName;

        public AuthenticodeHelper()
        {
            fileblock = new byte[4096];
        }

        public AuthenticationResult CheckAuthenticode(string FileName)
        {
            Open(FileName);

            // This call also reads the first block. A file shorter than 64 bytes, one not laid out
            // as MZ then PE, or one whose table is 8 bytes or smaller is reported as NoSignature.
            byte[] cmsData = GetSecurityEntry();

            if (cmsData == null)
                return AuthenticationResult.NoSignature;

            signedCms = new SignedCms();

            try
            {
                signedCms.Decode(cmsData);
                // Passing true verifies only the signature over the signed data; certificate
                // chains are built separately below. A decode failure and a verification failure
                // both land in the catch.
                signedCms.CheckSignature(true);
            }
            catch (CryptographicException)
            {
                return AuthenticationResult.InvalidSignature;
            }

            ASN1 asn = new ASN1(signedCms.ContentInfo.Content);

            // The content element at [1][1] is taken as the digest the signer recorded for the
            // file.
            ASN1 hashFromSignature = asn[1][1];

            // The hash object is created from the first signer's digest algorithm name, so the
            // recomputed digest uses the algorithm the signature names.
            HashAlgorithm hash = (HashAlgorithm)CryptoConfig.CreateFromName(
                signedCms.SignerInfos[0].DigestAlgorithm.FriendlyName);

            byte[] calculatedHash = GetHash(hash);

            if (!hashFromSignature.CompareValue(calculatedHash))
            {
                return AuthenticationResult.FileModifiedSinceSigning;
            }

            // Issuer (true) and subject (false) simple names of the signing certificate.
            caName = signedCms.SignerInfos[0].Certificate.GetNameInfo(X509NameType.SimpleName, true);
            publisherName = signedCms.SignerInfos[0].Certificate.GetNameInfo(X509NameType.SimpleName, false);

            // Only the first counter-signer is used. With none, chainResult is false and the
            // signing time stays unknown.
            SignerInfo timestampSignerInfo = signedCms.SignerInfos[0].CounterSignerInfos.Count > 0 ?
                signedCms.SignerInfos[0].CounterSignerInfos[0] : null;

            X509Chain chain = new X509Chain();

            // The timestamp certificate's chain is accepted even when expired or when the end
            // certificate's revocation status is unknown, and revocation is not checked. Only its
            // signing-time attribute is read afterwards.
            chain.ChainPolicy.VerificationFlags = X509VerificationFlags.IgnoreNotTimeValid |
                X509VerificationFlags.IgnoreEndRevocationUnknown;

            chain.ChainPolicy.RevocationMode = X509RevocationMode.NoCheck;

            bool chainResult = timestampSignerInfo != null && chain.Build(timestampSignerInfo.Certificate);

            signingTimeValid = false;

            if (chainResult)
            {
                CryptographicAttributeObjectEnumerator enumerator = timestampSignerInfo.SignedAttributes.GetEnumerator();

                while (enumerator.MoveNext())
                {
                    CryptographicAttributeObject attributeObject = enumerator.Current;

                    // Every matching attribute overwrites signingTime, so the last match wins.
                    if (attributeObject.Oid.Value == timeStamp)
                    {
                        signingTime.CopyFrom(attributeObject.Values[0]);
                        signingTimeValid = true;
                    }
                }
            }

            X509Chain usedChain = new X509Chain();

            // Without a signing time the chain is evaluated at the current time, so an expired
            // signer certificate then fails.
            if (signingTimeValid)
                usedChain.ChainPolicy.VerificationTime = signingTime.SigningTime;

            usedChain.ChainPolicy.RevocationMode = X509RevocationMode.NoCheck;

            if (!usedChain.Build(signedCms.SignerInfos[0].Certificate))
            {
                // Only the first chain status entry is inspected. A NotTimeValid flag there gives
                // NotTimeValid; anything else gives InvalidCertificate.
                if ((usedChain.ChainStatus[0].Status & X509ChainStatusFlags.NotTimeValid) ==
                    X509ChainStatusFlags.NotTimeValid)
                    return AuthenticationResult.NotTimeValid;

                return AuthenticationResult.InvalidCertificate;
            }

            CryptographicAttributeObjectEnumerator enm;

            for (enm = signedCms.SignerInfos[0].SignedAttributes.GetEnumerator(); enm.MoveNext(); )
            {
                CryptographicAttributeObject current = enm.Current;

                if (current.Oid.Value == spcStatementTypeOID)
                {
                    ASN1 asn1 = new ASN1(current.Values[0].RawData);
                }

                // The first nested value is decoded as big-endian UTF-16 for the description, and
                // the second as code page 1252 for the URL. If the attribute is absent, both
                // fields keep whatever they held before.
                if (current.Oid.Value == spcSpOpusInfoOID)
                {
                    ASN1 asn1 = new ASN1(current.Values[0].RawData);
                    fileInfoName = Encoding.BigEndianUnicode.GetString(asn1[0][0].Value);
                    fileInfoUrl = Encoding.GetEncoding(1252).GetString(asn1[1][0].Value);
                }
            }

            return AuthenticationResult.Success;
        }

        public void ShowCerts()
        {
            // Call only after CheckAuthenticode has decoded a signature. Until then the SignedCms
            // has no signer to index.
            X509Certificate2UI.DisplayCertificate(signedCms.SignerInfos[0].Certificate);
        }

        void Open(string filename)
        {
            // Any earlier stream is closed first. This also resets blockNo, so the headers are
            // reread for the new file.
            if (fs != null)
                Close();

            fs = new FileStream(
                filename,
                FileMode.Open,
                FileAccess.Read,
                FileShare.Read);
        }

        void Close()
        {
            if (fs != null)
            {
                fs.Close();
                fs = null;
                blockNo = 0;
            }
        }

        /// <summary>
        /// Reads up to 4096 bytes from the start of the file and fills peOffset and the certificate
        /// table fields. Returns false for anything not laid out as MZ then PE.
        /// </summary>
        bool ReadFirstBlock()
        {
            if (fs == null)
                return false;

            fs.Position = 0;
            blockLength = fs.Read(fileblock, 0, fileblock.Length);
            blockNo = 1;

            //We need at least 64 bytes to store peOffset
            if (blockLength < 64)
                return false;

            //Check the MZ header
            if (BitConverter.ToUInt16(fileblock, 0) != 0x5a4d)
                return false;

            //Get a pointer to the PE header
            peOffset = BitConverter.ToInt32(fileblock, 0x3c);

            // The PE signature and directory entries are read out of fileblock, so the header has
            // to start inside the first block. A larger offset throws instead of returning false.
            if (peOffset > fileblock.Length)
            {
                string message = String.Format("Header size too big (> {0} bytes).", fileblock.Length);
                throw new NotSupportedException(message);
            }

            if (peOffset > fs.Length)
                return false;

            //Is this really a PE header?
            if (BitConverter.ToUInt16(fileblock, peOffset) != 0x4550)
                return false;

            // The 16-bit value at peOffset+24 selects one of two layouts. 0x20b puts the table
            // entry at peOffset+168; any other value puts it at peOffset+152. The entry holds the
            // offset and then the size, 4 bytes each.
            int dirOffset = BitConverter.ToUInt16(fileblock, peOffset + 24) == 0x20b ? 168 : 152;
            dirSecurityOffset = BitConverter.ToInt32(fileblock, peOffset + dirOffset);
            dirSecuritySize = BitConverter.ToInt32(fileblock, peOffset + dirOffset + 4);

            return true;
        }

        byte[] GetSecurityEntry()
        {
            if (blockNo < 1)
                if (!ReadFirstBlock())
                    return null;

            if (dirSecuritySize > 8)
            {
                // The table's first 8 bytes are skipped. For a size of 1000, the CMS blob is the
                // 992 bytes starting at offset+8.
                byte[] cmsData = new byte[dirSecuritySize - 8];

                fs.Position = dirSecurityOffset + 8;
                fs.Read(cmsData, 0, cmsData.Length);

                return cmsData;
            }

            return null;
        }

        byte[] GetHash(HashAlgorithm hash)
        {
            if (blockNo < 1)
                if (!ReadFirstBlock())
                    return null;

            fs.Position = blockLength;

            long bytesLeft = fs.Length - blockLength;

            // The certificate table is kept out of the digest. If it starts inside the first
            // block, hashing stops at its offset and nothing more is read. Otherwise its size is
            // taken off the tail, which treats the table as the last thing in the file.
            if (dirSecurityOffset > 0)
            {
                if (dirSecurityOffset < blockLength)
                {
                    blockLength = dirSecurityOffset;
                    bytesLeft = 0;
                }
                else
                {
                    bytesLeft -= dirSecuritySize;
                }
            }

            // The first block is hashed in pieces. The code hashes up to peOffset+88, skips the
            // 4-byte checksum, hashes 60 or 76 bytes, then skips the 8-byte table entry. For
            // example, 92+60=152 and 92+76=168, which are exactly the two entry offsets used in
            // ReadFirstBlock.
            int offset = peOffset + 88;

            hash.TransformBlock(fileblock, 0, offset, fileblock, 0);

            //skip the checksum
            offset += 4;

            int skipped = BitConverter.ToUInt16(fileblock, peOffset + 24) == 0x20b ? 76 : 60;
            hash.TransformBlock(fileblock, offset, skipped, fileblock, offset); // up to the security directory
            offset += skipped + 8;

            if (bytesLeft == 0)
            {
                hash.TransformFinalBlock(fileblock, offset, blockLength - offset);
            }
            else
            {
                hash.TransformBlock(fileblock, offset, blockLength - offset, fileblock, 0);

                // The tail is read in 4096-byte blocks. A bytesLeft of 10000 gives 2 full blocks
                // and a final 1808 bytes. A bytesLeft of 8192 gives a remainder of 0, which
                // becomes 1 full block plus a final 4096, so the final transform always gets data.
                long fullBlocks = bytesLeft >> 12;

                int remainder =(int) (bytesLeft - (fullBlocks << 12));

                if (remainder == 0)
                {
                    fullBlocks--;
                    remainder = 4096;
                }

                while (fullBlocks-- > 0)
                {
                    fs.Read(fileblock, 0, fileblock.Length);
                    hash.TransformBlock(fileblock, 0, fileblock.Length, fileblock, 0);
                }

                // A short final read returns null instead of a digest.
                if (fs.Read(fileblock, 0, remainder) != remainder)
                    return null;

                hash.TransformFinalBlock(fileblock, 0, remainder);
            }

            return hash.Hash;
        }

        public string SigningTime
        {
            get
            {
                // Falls back to fixed text, so the value is never null or empty.
                if (signingTimeValid)
                    return signingTime.SigningTime.ToString();
                else
                    return "an unknown date and time";
            }
        }

        public string FileDescription
        {
            get
            {
                return fileInfoName;
            }
        }

        public string FileInfoUrl
        {
            get
            {
                return fileInfoUrl;
            }
        }

        public string PublisherName
        {
            get
            {
                return publisherName;
            }
        }

        public string CaName
        {
            get
            {
                return caName;
            }
        }
    }
}
