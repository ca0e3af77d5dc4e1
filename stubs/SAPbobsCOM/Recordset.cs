// Stand-in for the ERP client's data API (SAPbobsCOM): Recordset (runs any SQL on the company's
// connection and holds its rows), Fields and Field, also used for the user fields of objects.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;

namespace SAPbobsCOM
{
    /// <summary>
    /// RecordsetClass runs SQL through company.Db and rebuilds its Fields after every query or
    /// Load. Each FieldClass reads and writes the current row through closures over the ResultSet
    /// it was built from. A null value, or a position past the end, gives Db.NullValue for the
    /// column's kind.
    /// </summary>
    public class RecordsetClass : Recordset
    {
        readonly CompanyClass company;
        ResultSet result = new ResultSet();
        int position;
        FieldsClass fields;

        internal RecordsetClass(CompanyClass company)
        {
            this.company = company;
            fields = BuildFields();
        }

        public Fields Fields => fields;
        public bool EoF => position >= result.Rows.Count;
        public int RecordCount => result.Rows.Count;

        public void DoQuery(string QueryStr)
        {
            try
            {
                result = company.Db.Query(QueryStr);
            }
            catch (Exception e)
            {
                result = new ResultSet();
                position = 0;
                fields = BuildFields();
                company.SetError(-1, e.Message);
                throw new COMException(e.Message, -2147467259);
            }
            position = 0;
            fields = BuildFields();
        }

        internal void Load(ResultSet rows)
        {
            result = rows;
            position = 0;
            fields = BuildFields();
        }

        public void MoveNext()
        {
            if (position < result.Rows.Count) position++;
        }

        public void MoveFirst() => position = 0;

        FieldsClass BuildFields()
        {
            var rs = result;
            var list = new List<FieldClass>();
            for (int i = 0; i < rs.Names.Count; i++)
            {
                int col = i;
                list.Add(new FieldClass(rs.Names[i],
                    () => position < rs.Rows.Count && rs.Rows[position][col] != null ? rs.Rows[position][col] : Db.NullValue(rs.Kinds[col]),
                    v => { if (position < rs.Rows.Count) rs.Rows[position][col] = v; }));
            }
            return new FieldsClass(list);
        }
    }

    public class FieldsClass : Fields
    {
        readonly List<FieldClass> items;

        internal FieldsClass(List<FieldClass> items) { this.items = items; }

        public int Count => items.Count;

        public Field Item(object Index)
        {
            if (Index is string name)
            {
                var f = items.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
                if (f == null) throw new COMException("Item - Invalid field name: " + name, -2147352565);
                return f;
            }
            int i = Convert.ToInt32(Index);
            if (i < 0 || i >= items.Count) throw new COMException("Item - Invalid index: " + i, -2147352565);
            return items[i];
        }
    }

    public class FieldClass : Field
    {
        readonly Func<object> get;
        readonly Action<object> set;

        internal FieldClass(string name, Func<object> get, Action<object> set)
        {
            Name = name;
            this.get = get;
            this.set = set;
        }

        public string Name { get; }

        public object Value
        {
            get => get();
            set => set(value);
        }
    }
}
