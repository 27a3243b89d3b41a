using System;
using System.Collections;

namespace SylaTec
{

    /// <summary>
    /// this class is intended to make it posable to maintian a collection of ZenmeTro.ParameterID 
    /// values that may be test for uniqueness after adding is attempted. the functions use the
    /// parameter numbor then port number as the key to the hash. it is used inside controls when
    /// more than one reference to a parameter is allowed and we handle uniqueness.
    /// 
    /// the access functions are meant to be similar to those of the API object.
    /// </summary>
    public class ParametersCollection
    {
        /// <summary>
        /// internal class to package data into hash
        /// </summary>
        public class paramport
        {
            public int parameter;
            // port may not be needed, for now it is used for reconstruction of the hash for 
            // return of all stored values, after storage, 
            public int port;
            /// <summary>
            /// constructor to create TagPortParam
            /// </summary>
            /// <param name="nport"></param>
            /// <param name="nparameter"></param>
            public paramport(int nport, int nparameter)
            {
                parameter = nparameter;
                port = nport;
            }
        }
        private Hashtable ht = new Hashtable();
        public ParametersCollection()
        {
        }
        /// <summary>
        /// adds an item to the hash, keyd on the combinaion of port and parameter.
        /// </summary>
        /// <param name="nPort"></param>
        /// <param name="nParameter"></param>
        public void Add(int nPort, int nParameter)
        {
            paramport tpp = new paramport(nPort, nParameter);
            // Packs the pair into one int with the parameter shifted left four bits, e.g. port 2
            // and parameter 5 give 2 + 80 = 82. Ports from 0 to 15 keep the low four bits separate
            // from the parameter.
            int key = nPort + (nParameter << 4);
            // A pair already present is silently ignored, so adding it twice leaves Count
            // unchanged and keeps the first stored instance.
            if (!ht.Contains(key))
            {
                ht.Add(key, tpp);
            }
        }

        /// <summary>
        /// adds all items in parameter collection to this
        /// </summary>
        /// <param name="pc"></param>
        public void Add(ParametersCollection pc)
        {
            // A null source is a no-op rather than an error.
            if (pc == null)
            {
                return;
            }
            int nelm = pc.ht.Count;
            ParametersCollection.paramport tpp = null;
            int key = 0;
            // Values are snapshotted into an array before the loop. Enumerating the source table
            // directly would throw if it changed during the loop, for example when pc is this same
            // collection.
            Array arr = Array.CreateInstance(typeof(ParametersCollection.paramport), nelm);
            IEnumerator ienum = arr.GetEnumerator();
            pc.ht.Values.CopyTo(arr, 0);
            ienum.Reset();
            while (ienum.MoveNext())
            {
                tpp = ienum.Current as ParametersCollection.paramport;
                // Must use the same key formula as Add(int, int), or duplicates across the two
                // overloads would not be detected.
                key = tpp.port + (tpp.parameter << 4);
                if (!ht.Contains(key))
                {
                    // Stores the source's paramport instance itself, so both collections share it
                    // and a change to its fields shows in both.
                    ht.Add(key, tpp);
                }
            }
        }

        /// <summary>
        /// gets count of items in hash
        /// </summary>
        public int Count
        {
            get
            {
                return ht.Count;
            }
        }
        /// <summary>
        /// returns objects in the hash
        /// </summary>
        /// <returns>array of objects of type paramport</returns>
        public System.Array GetList()
        {
            // Returns a fresh array, so changing its length or slots does not touch the table.
            // Hashtable order is unspecified, so callers must not rely on insertion order. An
            // empty collection gives a zero-length array.
            int nelm = ht.Count;
            Array arr = Array.CreateInstance(typeof(ParametersCollection.paramport), nelm);
            ht.Values.CopyTo(arr, 0);
            return arr;
        }

    }//end class ParametersCollection
}//end namespace SylaTec
