// Stand-in for AutoCAD, the host of the add-in: a plain in-memory drawing database with only the
// members that the add-in's libraries, their tests and examples call. It is not AutoCAD's code;
// the add-in runs inside AutoCAD, which hands it these objects.
using System;
using System.Collections;
using System.Collections.Generic;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum OpenMode { ForRead, ForWrite, ForNotify }

    public enum AnnotativeStates { NotApplicable, True, False }

    public enum LineWeight { LineWeight000 = 0 }

    public enum TransparencyMethod { ByLayer, ByBlock, ByAlpha, ErrorValue }

    public enum DynamicBlockReferencePropertyUnitsType { NoUnits, Angular, Distance, Area }

    public struct Transparency
    {
        public Transparency(TransparencyMethod method) { TransparencyMethod = method; }
        public TransparencyMethod TransparencyMethod { get; }
    }

    /// <summary>Identifies an object inside its database; default is ObjectId.Null.</summary>
    public struct ObjectId : IEquatable<ObjectId>
    {
        public static readonly ObjectId Null = default(ObjectId);

        internal ObjectId(Database database, long handle) { Database = database; Handle = handle; }

        public Database Database { get; }
        internal long Handle { get; }
        public bool IsNull => Database == null;

        public bool Equals(ObjectId other) => Database == other.Database && Handle == other.Handle;
        public override bool Equals(object obj) => obj is ObjectId other && Equals(other);
        public override int GetHashCode() => Handle.GetHashCode();
        public static bool operator ==(ObjectId a, ObjectId b) => a.Equals(b);
        public static bool operator !=(ObjectId a, ObjectId b) => !a.Equals(b);
    }

    public class ObjectIdCollection : IEnumerable<ObjectId>
    {
        private readonly List<ObjectId> ids = new List<ObjectId>();
        public int Count => ids.Count;
        public ObjectId this[int index] => ids[index];
        public int Add(ObjectId id) { ids.Add(id); return ids.Count - 1; }
        public IEnumerator<ObjectId> GetEnumerator() => ids.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Database
    {
        private readonly Dictionary<long, DBObject> objects = new Dictionary<long, DBObject>();
        private long nextHandle = 1;

        /// <summary>A new drawing: its block table holds the model and paper space records.</summary>
        public Database(bool buildDefaultDrawing, bool noDocument)
        {
            // Both constructor arguments are ignored, and the stub always builds the block table
            // with model and paper space. AutoCAD gives an empty database, meant to be filled by
            // reading a drawing file, when buildDefaultDrawing is false.
            var blockTable = new BlockTable();
            BlockTableId = AddObject(blockTable, ObjectId.Null);
            blockTable.Add(new BlockTableRecord { Name = BlockTableRecord.ModelSpace });
            blockTable.Add(new BlockTableRecord { Name = BlockTableRecord.PaperSpace });
            SummaryInfo = new DatabaseSummaryInfoBuilder().ToDatabaseSummaryInfo();
            TransactionManager = new TransactionManager(this);
        }

        public ObjectId BlockTableId { get; }
        public DatabaseSummaryInfo SummaryInfo { get; set; }
        public TransactionManager TransactionManager { get; }

        internal ObjectId AddObject(DBObject obj, ObjectId ownerId)
        {
            var id = new ObjectId(this, nextHandle++);
            objects.Add(id.Handle, obj);
            obj.ObjectId = id;
            obj.OwnerId = ownerId;
            return id;
        }

        internal DBObject GetObject(ObjectId id)
        {
            if (id.Database != this || !objects.TryGetValue(id.Handle, out DBObject obj))
                throw new Runtime.Exception(id.IsNull ? Runtime.ErrorStatus.NullObjectId : Runtime.ErrorStatus.WrongDatabase);
            return obj;
        }
    }

    public static class HostApplicationServices
    {
        /// <summary>Set by whoever plays the host.</summary>
        public static Database WorkingDatabase { get; set; }
    }

    public class TransactionManager
    {
        internal TransactionManager(Database database) { Database = database; }
        internal Database Database { get; }
        public Transaction StartTransaction() => new Transaction(Database);
    }

    /// <summary>Opens the objects of one database. Changes are made in place: there is no undo.</summary>
    public class Transaction : IDisposable
    {
        private readonly Database database;
        internal Transaction(Database database) { this.database = database; }

        private bool disposed;

        /// <summary>
        /// The open mode is ignored; in AutoCAD, changing an object opened ForRead throws
        /// eNotOpenForWrite.
        /// </summary>
        public DBObject GetObject(ObjectId id, OpenMode mode)
        {
            if (disposed) throw new ObjectDisposedException(nameof(Transaction));
            return database.GetObject(id);
        }

        public void AddNewlyCreatedDBObject(DBObject obj, bool add)
        {
            // Only the database is checked and the add flag is ignored; AutoCAD adds the object to
            // the transaction so that it is closed or rolled back with it.
            if (obj.Database != database) throw new Runtime.Exception(Runtime.ErrorStatus.WrongDatabase);
        }

        /// <summary>
        /// Commit does nothing; in AutoCAD, disposing a transaction that was not committed aborts
        /// it and undoes its changes.
        /// </summary>
        public void Commit() { }
        public void Dispose() { disposed = true; }
    }

    public abstract class DBObject
    {
        public ObjectId ObjectId { get; internal set; }
        public ObjectId OwnerId { get; internal set; }
        public Database Database => ObjectId.Database;
    }

    public abstract class Entity : DBObject
    {
        public int ColorIndex { get; set; } = 256;
    }

    public class BlockTable : DBObject, IEnumerable<ObjectId>
    {
        private readonly Dictionary<string, ObjectId> records = new Dictionary<string, ObjectId>(StringComparer.OrdinalIgnoreCase);

        public ObjectId this[string name] =>
            records.TryGetValue(name, out ObjectId id) ? id : throw new Runtime.Exception(Runtime.ErrorStatus.KeyNotFound);

        public bool Has(string name) => records.ContainsKey(name);

        public ObjectId Add(BlockTableRecord record)
        {
            if (Has(record.Name)) throw new Runtime.Exception(Runtime.ErrorStatus.DuplicateKey);
            ObjectId id = Database.AddObject(record, ObjectId);
            records.Add(record.Name, id);
            return id;
        }

        public IEnumerator<ObjectId> GetEnumerator() => records.Values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A block definition, or model or paper space: the entities that it holds.</summary>
    public class BlockTableRecord : DBObject, IEnumerable<ObjectId>
    {
        public const string ModelSpace = "*Model_Space";
        public const string PaperSpace = "*Paper_Space";
        private readonly List<ObjectId> entities = new List<ObjectId>();

        public string Name { get; set; }

        public ObjectId AppendEntity(Entity entity)
        {
            ObjectId id = Database.AddObject(entity, ObjectId);
            entities.Add(id);
            return id;
        }

        public IEnumerator<ObjectId> GetEnumerator() => entities.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>An insert of a block. It is dynamic when it carries dynamic properties.</summary>
    public class BlockReference : Entity
    {
        public BlockReference(Point3d position, ObjectId blockTableRecord)
        {
            Position = position;
            BlockTableRecord = blockTableRecord;
            DynamicBlockReferencePropertyCollection = new DynamicBlockReferencePropertyCollection(this);
        }

        public Point3d Position { get; set; }
        public ObjectId BlockTableRecord { get; }
        /// <summary>
        /// Here this is the same record as BlockTableRecord. In AutoCAD a changed dynamic reference
        /// usually points to an anonymous block, and only this property gives the dynamic
        /// definition.
        /// </summary>
        public ObjectId DynamicBlockTableRecord => BlockTableRecord;
        public DynamicBlockReferencePropertyCollection DynamicBlockReferencePropertyCollection { get; }
        /// <summary>
        /// AutoCAD decides this from the block definition, not from the reference's property count.
        /// </summary>
        public bool IsDynamicBlock => DynamicBlockReferencePropertyCollection.Count > 0;

        /// <summary>Name of the block that this reference inserts.</summary>
        public string Name => ((BlockTableRecord)Database.GetObject(BlockTableRecord)).Name;

        /// <summary>Name of the block table record that holds this reference.</summary>
        public string BlockName => ((BlockTableRecord)Database.GetObject(OwnerId)).Name;
    }

    public class DynamicBlockReferencePropertyCollection : IEnumerable<DynamicBlockReferenceProperty>
    {
        private readonly BlockReference owner;
        private readonly List<DynamicBlockReferenceProperty> properties = new List<DynamicBlockReferenceProperty>();

        internal DynamicBlockReferencePropertyCollection(BlockReference owner) { this.owner = owner; }

        public int Count => properties.Count;
        public DynamicBlockReferenceProperty this[int index] => properties[index];

        /// <summary>Gives the reference a dynamic property, as the block editor does in the host.</summary>
        public void Add(DynamicBlockReferenceProperty property)
        {
            property.Owner = owner;
            properties.Add(property);
        }

        public IEnumerator<DynamicBlockReferenceProperty> GetEnumerator() => properties.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class DynamicBlockReferenceProperty
    {
        private readonly object[] allowedValues;

        public DynamicBlockReferenceProperty(string propertyName, object value, params object[] allowedValues)
        {
            PropertyName = propertyName;
            Value = value;
            this.allowedValues = allowedValues;
            Show = true;
            VisibleInCurrentVisibilityState = true;
        }

        internal BlockReference Owner { get; set; }

        /// <summary>The block reference that owns this property.</summary>
        public ObjectId BlockId => Owner == null ? ObjectId.Null : Owner.ObjectId;
        public string PropertyName { get; }
        public string Description { get; set; }
        public short PropertyTypeCode { get; set; }
        public bool ReadOnly { get; set; }
        public bool Show { get; set; }
        public bool VisibleInCurrentVisibilityState { get; set; }
        public DynamicBlockReferencePropertyUnitsType UnitsType { get; set; }
        public object Value { get; set; }

        /// <summary>A new array at each call, as the host gives.</summary>
        public object[] GetAllowedValues() => (object[])allowedValues.Clone();
    }

    /// <summary>A drawing's summary properties: read-only, made by DatabaseSummaryInfoBuilder.</summary>
    public class DatabaseSummaryInfo
    {
        internal DatabaseSummaryInfo(DatabaseSummaryInfoBuilder b) { Values = new DatabaseSummaryInfoBuilder(b); }

        internal DatabaseSummaryInfoBuilder Values { get; }
        /// <summary>
        /// Only Title is readable here; AutoCAD's class also exposes Author, Subject and the other
        /// summary values.
        /// </summary>
        public string Title => Values.Title;
    }

    public class DatabaseSummaryInfoBuilder
    {
        public DatabaseSummaryInfoBuilder()
        {
            CustomPropertyTable = new Dictionary<string, string>();
        }

        public DatabaseSummaryInfoBuilder(DatabaseSummaryInfo info) : this(info.Values) { }

        internal DatabaseSummaryInfoBuilder(DatabaseSummaryInfoBuilder b)
        {
            Title = b.Title; Subject = b.Subject; Author = b.Author; Keywords = b.Keywords;
            Comments = b.Comments; LastSavedBy = b.LastSavedBy; RevisionNumber = b.RevisionNumber;
            HyperlinkBase = b.HyperlinkBase;
            CustomPropertyTable = new Dictionary<string, string>((Dictionary<string, string>)b.CustomPropertyTable);
        }

        public string Title { get; set; }
        public string Subject { get; set; }
        public string Author { get; set; }
        public string Keywords { get; set; }
        public string Comments { get; set; }
        public string LastSavedBy { get; set; }
        public string RevisionNumber { get; set; }
        public string HyperlinkBase { get; set; }
        public IDictionary CustomPropertyTable { get; }

        public DatabaseSummaryInfo ToDatabaseSummaryInfo() => new DatabaseSummaryInfo(this);
    }

    public class Layout : DBObject
    {
        public int TabOrder { get; set; }
    }

    public class LayoutManager
    {
    }

    public class Viewport : Entity
    {
    }
}
