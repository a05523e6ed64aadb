// Stand-in for System.Data.OracleClient.OracleParameterCollection: the parameters of an
// OracleCommand, found by name with or without the leading ':'.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;

namespace System.Data.OracleClient
{
    public sealed class OracleParameterCollection : DbParameterCollection
    {
        private readonly List<OracleParameter> mItems = new List<OracleParameter>();

        public OracleParameter Add(OracleParameter value)
        {
            // Takes null and a parameter already held by another collection without a check, where
            // the System.Data.OracleClient collection throws for both.
            mItems.Add(value);
            return value;
        }

        public OracleParameter Add(string parameterName, OracleType dataType)
        {
            return Add(new OracleParameter(parameterName, dataType));
        }

        public OracleParameter Add(string parameterName, OracleType dataType, int size)
        {
            return Add(new OracleParameter(parameterName, dataType, size));
        }

        public OracleParameter AddWithValue(string parameterName, object value)
        {
            return Add(new OracleParameter(parameterName, value));
        }

        public override int Add(object value)
        {
            mItems.Add((OracleParameter)value);
            return mItems.Count - 1;
        }

        public override void AddRange(Array values)
        {
            foreach (object v in values) Add(v);
        }

        public new OracleParameter this[int index]
        {
            get { return mItems[index]; }
            set { mItems[index] = value; }
        }

        public new OracleParameter this[string parameterName]
        {
            get
            {
                int i = IndexOf(parameterName);
                if (i < 0) throw new IndexOutOfRangeException("Invalid parameter name: " + parameterName);
                return mItems[i];
            }
            set
            {
                int i = IndexOf(parameterName);
                if (i < 0) throw new IndexOutOfRangeException("Invalid parameter name: " + parameterName);
                mItems[i] = value;
            }
        }

        public override int Count { get { return mItems.Count; } }
        public override object SyncRoot { get { return ((ICollection)mItems).SyncRoot; } }

        public override void Clear() { mItems.Clear(); }

        public override bool Contains(object value) { return value is OracleParameter && mItems.Contains((OracleParameter)value); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }

        public override void CopyTo(Array array, int index) { ((ICollection)mItems).CopyTo(array, index); }

        public override IEnumerator GetEnumerator() { return mItems.GetEnumerator(); }

        public override int IndexOf(object value) { return value is OracleParameter ? mItems.IndexOf((OracleParameter)value) : -1; }

        public override int IndexOf(string parameterName)
        {
            string bare = parameterName != null && parameterName.StartsWith(":") ? parameterName.Substring(1) : parameterName;
            for (int i = 0; i < mItems.Count; i++)
                if (string.Equals(mItems[i].BareName, bare, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }

        public override void Insert(int index, object value) { mItems.Insert(index, (OracleParameter)value); }

        /// <summary>
        /// A parameter that is not in the list is ignored here, where the System.Data.OracleClient
        /// collection throws an ArgumentException.
        /// </summary>
        public override void Remove(object value) { mItems.Remove((OracleParameter)value); }

        public override void RemoveAt(int index) { mItems.RemoveAt(index); }

        public override void RemoveAt(string parameterName)
        {
            // An unknown name does nothing here, where the System.Data.OracleClient collection
            // throws an IndexOutOfRangeException as the string indexer above does.
            int i = IndexOf(parameterName);
            if (i >= 0) mItems.RemoveAt(i);
        }

        protected override DbParameter GetParameter(int index) { return mItems[index]; }

        protected override DbParameter GetParameter(string parameterName) { return this[parameterName]; }

        protected override void SetParameter(int index, DbParameter value) { mItems[index] = (OracleParameter)value; }

        protected override void SetParameter(string parameterName, DbParameter value) { this[parameterName] = (OracleParameter)value; }

        internal IList<OracleParameter> Items { get { return mItems; } }
    }
}
