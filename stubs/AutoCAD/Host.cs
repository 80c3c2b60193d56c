// Stand-in for AutoCAD, the host of the add-in: its documents, command line, colours, errors and
// geometry, with only the members that the add-in's libraries, their tests and examples call.
using System;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.AutoCAD.ApplicationServices
{
    public static class Application
    {
        public static DocumentCollection DocumentManager { get; } = new DocumentCollection();
    }

    public class DocumentCollection
    {
        /// <summary>Set by whoever plays the host.</summary>
        public Document MdiActiveDocument { get; set; }
    }

    public class Document
    {
        public Document(Database database)
        {
            Database = database;
            Editor = new EditorInput.Editor();
            TransactionManager = new TransactionManager(database);
        }

        public Database Database { get; }
        public EditorInput.Editor Editor { get; }
        public TransactionManager TransactionManager { get; }
    }

    public class TransactionManager : DatabaseServices.TransactionManager
    {
        internal TransactionManager(Database database) : base(database) { }
    }
}

namespace Autodesk.AutoCAD.EditorInput
{
    /// <summary>The command line: here, the console.</summary>
    public class Editor
    {
        public void WriteMessage(string message) { Console.Write(message); }
    }
}

namespace Autodesk.AutoCAD.Colors
{
    public enum ColorMethod { ByLayer = 192, ByBlock = 193, ByAci = 195 }

    public sealed class Color
    {
        private Color(ColorMethod colorMethod, short colorIndex)
        {
            ColorMethod = colorMethod;
            ColorIndex = colorIndex;
        }

        public ColorMethod ColorMethod { get; }
        public short ColorIndex { get; }

        public static Color FromColorIndex(ColorMethod colorMethod, short colorIndex)
        {
            if (colorIndex < 0 || colorIndex > 256) throw new Runtime.Exception(Runtime.ErrorStatus.OutOfRange);
            return new Color(colorMethod, colorIndex);
        }
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    public enum ErrorStatus { OutOfRange, NullObjectId, WrongDatabase, KeyNotFound, DuplicateKey }

    public class Exception : System.Exception
    {
        /// <summary>
        /// The message is the bare status name, such as OutOfRange, whereas AutoCAD's status names
        /// carry an e prefix, such as eOutOfRange.
        /// </summary>
        public Exception(ErrorStatus errorStatus) : base(errorStatus.ToString())
        {
            ErrorStatus = errorStatus;
        }

        public ErrorStatus ErrorStatus { get; }
    }
}

namespace Autodesk.AutoCAD.Geometry
{
    public struct Point3d
    {
        public static readonly Point3d Origin = new Point3d(0, 0, 0);

        public Point3d(double x, double y, double z) { X = x; Y = y; Z = z; }

        public double X { get; }
        public double Y { get; }
        public double Z { get; }
    }
}
