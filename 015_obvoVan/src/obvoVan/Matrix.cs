using System;
using System.Collections.Generic;

namespace obvoVan
{
    /// <summary>
    /// Represents a collection or group or series of equatable objects.
    /// </summary>
    public class MatrixRowCol<TKey, TValue> : System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<TKey, TValue>> where TValue : IComparable<TValue>
    {
        private readonly System.Collections.Generic.Dictionary<TKey, TValue> row;

        private TValue maximum;

        /// <summary>
        /// Gets the max of the collection of equatable objects.
        /// </summary>
        public TValue Maximum
        {
            get
            {
                // An empty row still has minimum above maximum, so default(TValue) is returned
                // instead of the sentinel bound.
                if (!minIsLessThanOrEqualToMax())
                {
                    return default(TValue);
                }
                return maximum;
            }
            private set { maximum = value; }
        }

        private TValue minimum;

        /// <summary>
        /// Gets the min of the collection of equatable objects.
        /// </summary>
        public TValue Minimum
        {
            get
            {
                // Same empty-row rule as Maximum: with no values yet, default(TValue) is returned
                // rather than the sentinel.
                if (!minIsLessThanOrEqualToMax())
                {
                    return default(TValue);
                }
                return minimum;
            }
            private set { minimum = value; }
        }
        /// <summary>
        /// True once at least one value has been set, because any set value moves both bounds to or
        /// past it.
        /// </summary>
        private bool minIsLessThanOrEqualToMax()
        {
            return (minimum.CompareTo(maximum) <= 0);
        }

        /// <summary>
        /// Initializes a new instance of the Collection class using the provided minimum and maximum value.
        /// </summary>
        /// <param name="maximumPossibleValue">The supremum of possible values (that is, all values will be less than or equal to this value).</param>
        /// <param name="minimumPossibleValue">The infimum of possible values (that is, all values will be greater than or equal to this value).</param>
        internal MatrixRowCol(TValue maximumPossibleValue, TValue minimumPossibleValue)
        {
            // The running maximum starts at the lowest possible value and the minimum at the
            // highest, so the first stored value replaces both; until then minimum > maximum marks
            // the row as empty.
            maximum = minimumPossibleValue;
            minimum = maximumPossibleValue;
            row = new Dictionary<TKey, TValue>();
        }
        /// <summary>
        /// Copies the running bounds along with the entries, so the copy reports the same minimum
        /// and maximum without rescanning.
        /// </summary>
        internal MatrixRowCol(MatrixRowCol<TKey, TValue> source)
        {
            maximum = source.maximum;
            minimum = source.minimum;
            row = new Dictionary<TKey, TValue>(source.row);
        }
        // Indexer declaration 
        public TValue this[TKey key]
        {
            get { return row[key]; }
            // Bounds only widen: overwriting a key with a smaller or larger value never shrinks
            // them, so after row[k]=1 then row[k]=5 the minimum stays 1.
            set
            {
                row[key] = value;
                if (value.CompareTo(minimum) < 0) { minimum = value; }
                if (value.CompareTo(maximum) > 0) { maximum = value; }
            }
        }

        public System.Collections.Generic.IEnumerable<TKey> Keys
        {
            get { return row.Keys; }
        }
        public System.Collections.Generic.IEnumerator<System.Collections.Generic.KeyValuePair<TKey, TValue>> GetEnumerator()
        { return row.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }


        public override string ToString()
        {
            string s = "{";
            // Builds text like "{a: 1, b: 2}"; the length test puts a separator before every pair
            // but the first.
            foreach ( KeyValuePair<TKey, TValue> pair in row )
            {
                if ( s.Length > 1 )
                { s += ", "; }
                s += pair.Key.ToString() + ": " + pair.Value.ToString();
            }
            s += "}";
            return s;
        }
    }

    /// <summary>
    /// To be undestood as a row in a matrix.
    /// </summary>
    public class MatrixRow<TKey, TValue> : MatrixRowCol<TKey, TValue> where TValue : IComparable<TValue>
    {
        /// <summary>
        /// Initializes a new instance of the Collection class using the provided minimum and maximum value.
        /// </summary>
        /// <param name="maximumPossibleValue">The supremum of possible values (that is, all values will be less than or equal to this value).</param>
        /// <param name="minimumPossibleValue">The infimum of possible values (that is, all values will be greater than or equal to this value).</param>
        public MatrixRow(TValue maximumPossibleValue, TValue minimumPossibleValue) : base(maximumPossibleValue, minimumPossibleValue)
        {

        }
        /// <summary>
        /// Initializes a new instance of the Collection class using the provided source object
        /// </summary>
        /// <param name="source">A MatrixRow or a MatrixCol, whichever type you need.</param>
        public MatrixRow(MatrixRowCol<TKey,TValue> source) : base(source)
        {

        }
    }

    /// <summary>
    /// Represents a table or cube of values; you can think of it as a set of collections.
    /// </summary>
    public class Matrix<TKey,TValue> : IEnumerable<KeyValuePair<TKey, MatrixRow<TKey, TValue>>> where TValue : IComparable<TValue>
    {
        private readonly Dictionary<TKey, MatrixRow<TKey, TValue>> matrix;
        private TValue _maximumPossibleValue, _minimumPossibleValue;

        public Matrix(TValue maximumPossibleValue, TValue minimumPossibleValue)
        {
            _maximumPossibleValue = maximumPossibleValue;
            _minimumPossibleValue = minimumPossibleValue;
            matrix = new System.Collections.Generic.Dictionary<TKey, MatrixRow<TKey, TValue>>();
        }

        // Indexer declaration 
        public MatrixRow<TKey, TValue> this[TKey key]
        {
            // Reading a missing row creates and stores an empty one, so lookups always succeed and
            // also grow the matrix.
            get
            {
                if ( !matrix.ContainsKey(key) )
                {
                    matrix.Add(key, new MatrixRow<TKey, TValue>(_maximumPossibleValue, _minimumPossibleValue));
                }
                return matrix[key];
            }
            set
            {
                if ( matrix.ContainsKey(key) )
                {
                    matrix[key] = value;
                }
                else
                {
                    matrix.Add(key, value);
                }
            }
        }

        /// <summary>
        /// Starts from the lowest bound; empty rows report default(TValue) here, so they take part
        /// in the comparison as that value.
        /// </summary>
        public TValue Maximum
        {
            get
            {
                TValue max = _minimumPossibleValue;
                foreach (MatrixRow<TKey, TValue> row in matrix.Values)
                {
                    if (row.Maximum.CompareTo(max) > 0)
                    {
                        max = row.Maximum;
                    }
                }
                return max;
            }
        }
        /// <summary>
        /// Starts from the highest bound; empty rows report default(TValue), which can pull the
        /// result down to it.
        /// </summary>
        public TValue Minimum
        {
            get
            {
                TValue min = _maximumPossibleValue;
                foreach (MatrixRow<TKey, TValue> row in matrix.Values)
                {
                    if ( row.Minimum.CompareTo(min) < 0 )
                    {
                        min = row.Minimum;
                    }
                }
                return min;
            }
        }

        public IEnumerable<TKey> RowKeys => matrix.Keys;

        /// <summary>
        /// Union of the keys used in any row, without duplicates.
        /// </summary>
        public IEnumerable<TKey> ColumnKeys
        {
            get
            {
                System.Collections.Generic.HashSet<TKey> keys = new System.Collections.Generic.HashSet<TKey>();
                foreach(MatrixRow<TKey, TValue> row in matrix.Values)
                {
                    foreach(TKey key in row.Keys)
                    {
                        keys.Add(key);
                    }
                }
                return keys;
            }
        }

        public System.Collections.Generic.IEnumerator<System.Collections.Generic.KeyValuePair<TKey, MatrixRow<TKey, TValue>>> GetEnumerator()
        { return matrix.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }

        public override string ToString()
        {
            string s = "{";
            foreach (KeyValuePair<TKey, MatrixRow<TKey, TValue>> pair in matrix)
            {
                if (s.Length > 1)
                { s += ", "; }
                s += pair.Key.ToString() + ": " + pair.Value.ToString();
            }
            s += "}";
            return s;
        }
    }

    /// <summary>
    /// Represents a table or cube of integers; you can think of it as a set of collections of integers.
    /// </summary>
    public class IntMatrix<TKey> : Matrix<TKey, int>
    {
        /// <summary>
        /// int.MinValue and int.MaxValue are passed as the bounds, so every int is within range.
        /// </summary>
        public IntMatrix() : base(int.MaxValue, int.MinValue)
        { }
    }
}
