// Stand-in for the ERP client's data API (SAPbobsCOM): the line collections of the metadata objects
// (valid values, child tables, find columns, key elements, permission forms). As in the SDK a new
// collection holds one empty line, the properties act on the current line, and Add appends a line
// and makes it current; lines left empty are not saved.
using System;
using System.Collections.Generic;

namespace SAPbobsCOM
{
    internal sealed class LineSet<T> where T : class, new()
    {
        internal List<T> Items = new List<T> { new T() };
        internal int Current;

        public T Cur => Items[Current];

        public int Count => Items.Count;

        public void Add()
        {
            Items.Add(new T());
            Current = Items.Count - 1;
        }

        public void SetCurrentLine(int LineNum)
        {
            if (LineNum < 0 || LineNum >= Items.Count) throw new System.Runtime.InteropServices.COMException("Invalid row " + LineNum, -2147352565);
            Current = LineNum;
        }

        internal void Load(IEnumerable<T> items)
        {
            Items = new List<T>(items);
            if (Items.Count == 0) Items.Add(new T());
            Current = 0;
        }
    }

    internal sealed class ValidValueLine { public string Value = "", Description = ""; }
    internal sealed class ChildTableLine { public string TableName = ""; }
    internal sealed class FindColumnLine { public string ColumnAlias = "", ColumnDescription = ""; }
    internal sealed class KeyElementLine { public string ColumnAlias = ""; }
    internal sealed class PermissionFormLine { public string FormType = ""; }

    public class ValidValuesMDClass : ValidValuesMD
    {
        internal readonly LineSet<ValidValueLine> Lines = new LineSet<ValidValueLine>();
        ValidValueLine Cur => Lines.Cur;
        public int Count => Lines.Count;
        public void Add() => Lines.Add();
        public void SetCurrentLine(int LineNum) => Lines.SetCurrentLine(LineNum);
        public string Value { get => Cur.Value; set => Cur.Value = value ?? ""; }
        public string Description { get => Cur.Description; set => Cur.Description = value ?? ""; }
    }

    public class UserObjectMD_ChildTablesClass : UserObjectMD_ChildTables
    {
        internal readonly LineSet<ChildTableLine> Lines = new LineSet<ChildTableLine>();
        ChildTableLine Cur => Lines.Cur;
        public int Count => Lines.Count;
        public void Add() => Lines.Add();
        public void SetCurrentLine(int LineNum) => Lines.SetCurrentLine(LineNum);
        public string TableName { get => Cur.TableName; set => Cur.TableName = value ?? ""; }
    }

    public class UserObjectMD_FindColumnsClass : UserObjectMD_FindColumns
    {
        internal readonly LineSet<FindColumnLine> Lines = new LineSet<FindColumnLine>();
        FindColumnLine Cur => Lines.Cur;
        public int Count => Lines.Count;
        public void Add() => Lines.Add();
        public void SetCurrentLine(int LineNum) => Lines.SetCurrentLine(LineNum);
        public string ColumnAlias { get => Cur.ColumnAlias; set => Cur.ColumnAlias = value ?? ""; }
        public string ColumnDescription { get => Cur.ColumnDescription; set => Cur.ColumnDescription = value ?? ""; }
    }

    public class UserKeysMD_ElementsClass : UserKeysMD_Elements
    {
        internal readonly LineSet<KeyElementLine> Lines = new LineSet<KeyElementLine>();
        KeyElementLine Cur => Lines.Cur;
        public int Count => Lines.Count;
        public void Add() => Lines.Add();
        public void SetCurrentLine(int LineNum) => Lines.SetCurrentLine(LineNum);
        public string ColumnAlias { get => Cur.ColumnAlias; set => Cur.ColumnAlias = value ?? ""; }
    }

    public class UserPermissionFormsClass : UserPermissionForms
    {
        internal readonly LineSet<PermissionFormLine> Lines = new LineSet<PermissionFormLine>();
        PermissionFormLine Cur => Lines.Cur;
        public int Count => Lines.Count;
        public void Add() => Lines.Add();
        public void SetCurrentLine(int LineNum) => Lines.SetCurrentLine(LineNum);
        public string FormType { get => Cur.FormType; set => Cur.FormType = value ?? ""; }
    }
}
