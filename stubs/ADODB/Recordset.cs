// Stands in for the ADODB COM library's Recordset, Fields and Field: the rows of one result set, read fully.
using System.Collections.Generic;

namespace ADODB {

    public class Recordset {

        internal readonly List<object[]> Rows = new List<object[]>();

        public ObjectStateEnum State { get; private set; } = ObjectStateEnum.adStateOpen;

        /// <summary>The fields of the current record, which is the first one.</summary>
        public Fields Fields {
            get { return new Fields(Rows[0]); }
        }

        /// <summary>Releases the rows; the recordset is closed afterwards.</summary>
        public void Close() {
            Rows.Clear();
            State = ObjectStateEnum.adStateClosed;
        }
    }

    public class Fields {

        private readonly object[] m_Values;

        internal Fields(object[] values) {
            m_Values = values;
        }

        public Field this[object Index] {
            get { return new Field(m_Values[System.Convert.ToInt32(Index)]); }
        }
    }

    public class Field {

        internal Field(object value) {
            Value = value;
        }

        public object Value { get; }
    }
}
