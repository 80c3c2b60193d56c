/*
 * Checks BlockLoader.GetBlkDyn and the BlockData helpers against the in-memory database in stubs.
 * Each test builds on its own db field, since xUnit makes a new instance per test. Tests whose
 * code reads the active document install a Document over db first. Insertar commits one reference
 * per call and reuses the block record when the name is already there.
 */
using System.Linq;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Xunit;

namespace App.BlockTools.Tests
{
    // One class: the tests share the host's active document.
    public class BlockDataTests
    {
        readonly Database db = new Database(true, true);

        // Inserts one reference of the block in the given space; a dynamic one gets one dynamic property.
        ObjectId Insertar(string espacio, string bloque, bool dinamico)
        {
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                var bt = (BlockTable)tr.GetObject(db.BlockTableId, OpenMode.ForWrite);
                if (!bt.Has(bloque))
                    bt.Add(new BlockTableRecord { Name = bloque });
                var br = new BlockReference(Point3d.Origin, bt[bloque]);
                // One property is enough for the reference to count as dynamic.
                if (dinamico)
                    br.DynamicBlockReferencePropertyCollection.Add(new DynamicBlockReferenceProperty("Ancho", 0.9, 0.8, 0.9));
                ObjectId id = ((BlockTableRecord)tr.GetObject(bt[espacio], OpenMode.ForWrite)).AppendEntity(br);
                tr.Commit();
                return id;
            }
        }

        [Fact]
        public void GetBlkDynGroupsDynamicReferencesByBlockAndLeavesStaticOnesOut()
        {
            ObjectId puerta1 = Insertar(BlockTableRecord.ModelSpace, "Puerta", true);
            Insertar(BlockTableRecord.ModelSpace, "Mesa", false);
            ObjectId ventana = Insertar(BlockTableRecord.PaperSpace, "Ventana", true);
            ObjectId puerta2 = Insertar(BlockTableRecord.PaperSpace, "Puerta", true);

            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                var lista = BlockLoader.GetBlkDyn(db, tr, "CYVIVEX_FICH_LANDRAW_DIN");

                // Keys are sorted. The static Mesa is left out, and Puerta, found in both spaces,
                // gives a single entry.
                Assert.Equal(new[] { "Puerta", "Ventana" }, lista.Keys);
                BlockData.BlockDefinition puerta = lista["Puerta"];
                // References of one block keep the order they are met in, model space first and
                // then paper space.
                Assert.Equal(new[] { puerta1, puerta2 }, puerta.ListaBlqDin);
                // The definition keeps the first reference met, and its properties come from that
                // reference, hence the BlockId checked below.
                Assert.Same(puerta.BlqRef, puerta.DBObj);
                Assert.Equal(puerta1, puerta.BlqRef.ObjectId);
                Assert.Equal("Puerta", puerta.BTR.Name);
                Assert.Equal("Puerta", puerta.NombreBloque);
                Assert.Equal("Ancho", puerta.ListaPropiedades.Single().PropertyName);
                Assert.Equal(puerta1, puerta.ListaPropiedades.Single().BlockId);
                Assert.Equal(new[] { ventana }, lista["Ventana"].ListaBlqDin);
            }
        }

        [Fact]
        public void SummaryInfoReadsTheActiveDocument()
        {
            var b = new DatabaseSummaryInfoBuilder
            {
                Title = "Planta", Subject = "Vivienda", Comments = "Borrador", Author = "Ana", Keywords = "puertas",
                LastSavedBy = "Luis", RevisionNumber = "3", HyperlinkBase = "http://localhost/"
            };
            b.CustomPropertyTable.Add("Proyecto", "P-01");
            db.SummaryInfo = b.ToDatabaseSummaryInfo();
            // BlockData.SummaryInfo reads the active document, so the document must be set before
            // that object is made.
            Application.DocumentManager.MdiActiveDocument = new Document(db);

            var info = new BlockData.SummaryInfo();

            Assert.Equal(new[] { "Planta", "Vivienda", "Borrador", "Ana", "puertas", "Luis", "3", "http://localhost/" },
                new[] { info.GetTitle(), info.GetSubject(), info.GetComments(), info.GetAuthor(),
                        info.GetKeywords(), info.GetLastSavedBy(), info.GetRevisionNumber(), info.GetHyperlinkBase() });
            // SetTitle changes only the values held by info; the database's summary still has the
            // old title.
            info.SetTitle("Alzado");
            Assert.Equal("Alzado", info.GetTitle());
            Assert.Equal("Planta", db.SummaryInfo.Title);
        }

        [Fact]
        public void SetColorIndexMapsByBlockByLayerAndAciAndRefusesOutOfRange()
        {
            var capa = new BlockData.LayerInfo("Muros");

            // 0 maps to ByBlock, 256 to ByLayer, and 1 to 255 to an ACI index.
            capa.SetColorIndex(0);
            Assert.Equal(ColorMethod.ByBlock, capa.Color.ColorMethod);
            capa.SetColorIndex(256);
            Assert.Equal(ColorMethod.ByLayer, capa.Color.ColorMethod);
            capa.SetColorIndex(7);
            Assert.Equal(ColorMethod.ByAci, capa.Color.ColorMethod);
            Assert.Equal(7, capa.Color.ColorIndex);

            Color antes = capa.Color;
            // A value just outside the range on either side throws OutOfRange and leaves the same
            // Color instance in place.
            foreach (short fuera in new short[] { -1, 257 })
            {
                var ex = Assert.Throws<Autodesk.AutoCAD.Runtime.Exception>(() => capa.SetColorIndex(fuera));
                Assert.Equal(Autodesk.AutoCAD.Runtime.ErrorStatus.OutOfRange, ex.ErrorStatus);
            }
            Assert.Same(antes, capa.Color);
            Assert.Equal(7, capa.GetColorIndex());
        }

        [Fact]
        public void BlockRefInfoReadsDynamicReferenceAndRejectsOtherObjects()
        {
            ObjectId puerta = Insertar(BlockTableRecord.ModelSpace, "Puerta", true);
            Application.DocumentManager.MdiActiveDocument = new Document(db);

            var info = new BlockData.BlockRefInfo(puerta);
            Assert.True(info.EsValido);
            Assert.Equal("Puerta", info.NombreRef);
            Assert.Equal("Puerta", info.NombreBloque);
            Assert.Equal(1, info.NumProps);

            // A block table id still opens, so DBObj is set, but it is not a reference: EsValido
            // is false and BlqRef is null.
            var otro = new BlockData.BlockRefInfo(db.BlockTableId);
            Assert.False(otro.EsValido);
            Assert.IsType<BlockTable>(otro.DBObj);
            Assert.Null(otro.BlqRef);
        }
    }
}
