/*
 * Holds plain data classes for an AutoCAD drawing inside the static partial class BlockData.
 * SummaryInfo wraps a DatabaseSummaryInfoBuilder seeded from a database's summary info. Its
 * getters and setters act only on that builder and never write back to the database. TextStyleInfo
 * and LayerInfo gather text-style and layer settings with defaults set in their constructors.
 * BlockRefInfo opens an entity in its own short transaction and records dynamic-block details.
 * BlockDefinition and DynamicPropertyInfo keep a block's names, a collection of ids and a snapshot
 * of each dynamic property taken from a DynamicBlockReferenceProperty.
 */
using System;
using System.Collections.Generic;

using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.ApplicationServices;

using Autodesk.AutoCAD.EditorInput;

namespace App.BlockTools
{
	public static partial class BlockData
	{
		private static List<Dictionary<string, object>> listaDatos;

		/// <summary>
		/// Descripción: Clase SummaryInfo: para tratar las propiedades del documento
		/// </summary>
		public sealed class SummaryInfo
		{
			/// <summary>
			/// Every title, subject and other property accessor below goes through this builder, so
			/// changes stay in it and are not seen by thisBD unless other code turns the builder
			/// back into summary info for the database.
			/// </summary>
			private readonly DatabaseSummaryInfoBuilder docInfo;
			private readonly Dictionary<string, string> dict;
			private readonly Database thisBD;

			/// <summary>
			/// Chains to the database constructor with whatever database
			/// teConnect.GetBaseDatosActiva returns, so both constructors build the builder the
			/// same way.
			/// </summary>
			public SummaryInfo()
			: this( teConnect.GetBaseDatosActiva() )
			{
			}

			public SummaryInfo( Database dB )
			{
				thisBD = dB;
				// The builder starts as a copy of the database's current summary values, so the
				// getters return what the drawing already holds until a setter changes them.
				docInfo = new DatabaseSummaryInfoBuilder( teConnect.GetBDInfoSum( thisBD ) );
				// The explicit cast succeeds only when the table's runtime type is
				// Dictionary<string, string>; otherwise the constructor throws
				// InvalidCastException and no instance is made.
				dict = (Dictionary<string, string>)docInfo.CustomPropertyTable;
			}

			#region propiedades
			/// <summary>
			/// Each pair below passes values straight to and from the builder with no checks, so
			/// null or empty strings are stored as given.
			/// </summary>
			public string GetTitle()
			{
				return docInfo.Title;
			}

			public void SetTitle( string value )
			{
				docInfo.Title = value;
			}

			public string GetSubject()
			{
				return docInfo.Subject;
			}

			public void SetSubject( string value )
			{
				docInfo.Subject = value;
			}

			public string GetComments()
			{
				return docInfo.Comments;
			}

			public void SetComments( string value )
			{
				docInfo.Comments = value;
			}

			public string GetAuthor()
			{
				return docInfo.Author;
			}

			public void SetAuthor( string value )
			{
				docInfo.Author = value;
			}

			public string GetKeywords()
			{
				return docInfo.Keywords;
			}

			public void SetKeywords( string value )
			{
				docInfo.Keywords = value;
			}

			public string GetLastSavedBy()
			{
				return docInfo.LastSavedBy;
			}

			public void SetLastSavedBy( string value )
			{
				docInfo.LastSavedBy = value;
			}

			public string GetRevisionNumber()
			{
				return docInfo.RevisionNumber;
			}

			public void SetRevisionNumber( string value )
			{
				docInfo.RevisionNumber = value;
			}

			public string GetHyperlinkBase()
			{
				return docInfo.HyperlinkBase;
			}

			public void SetHyperlinkBase( string value )
			{
				docInfo.HyperlinkBase = value;
			}
			#endregion  // propiedades
		}

		/// <summary>
		/// Description: Clase que contiene un estilo de texto nuevo a añadir
		/// </summary>
		public sealed class TextStyleInfo
		{
			private double factorEscala;
			private ObjectId estiloID;
			private double alturaTXT;
			private double anguloOblicuo;
			private AnnotativeStates anotativo;
			private string fuente;
			private string nombreEstilo;

			/// <summary>
			/// Description: Constructor de la clase.
			/// </summary>
			/// <param name="nombre"> Nombre del nuevo estilo de texto.</param>
			public TextStyleInfo( string nombre )
			{
				// Defaults are a scale factor of 1.0, a height of 0.0, an oblique angle of 0.0 and
				// an annotative state of True. ArchivoFuente is left null until a caller sets it.
				Nombre = nombre;
				SetScaleFactor( 1.0 );
				// EstiloTexto has only a getter and nothing else in this class assigns estiloID,
				// so it stays ObjectId.Null for the life of the object.
				estiloID = ObjectId.Null;
				// A height of 0.0 is AutoCAD's value for a text style whose height is asked for
				// when the text is placed.
				AlturaTexto = 0.0;
				AngOblicuo = 0.0;
				Anotativo = AnnotativeStates.True;
			}

			#region propiedades públicas
			public double GetScaleFactor()
			{
				return factorEscala;
			}

			public void SetScaleFactor( double value )
			{
				factorEscala = value;
			}

			/// <summary>
			/// Description: Identificador del estilo de texto que estamos modificando o añadiendo/
			/// </summary>
			public ObjectId EstiloTexto
			{
				get
				{
					return estiloID;
				}
			}

			/// <summary>
			/// Description: Propiedad del estilo de texto a añadir o modificar.
			/// </summary>
			public double AlturaTexto
			{
				get
				{
					return alturaTXT;
				}
				set
				{
					alturaTXT = value;
				}
			}

			public double AngOblicuo
			{
				get
				{
					return anguloOblicuo;
				}
				set
				{
					anguloOblicuo = value;
				}
			}

			public AnnotativeStates Anotativo
			{
				get
				{
					return anotativo;
				}
				set
				{
					anotativo = value;
				}
			}

			public string ArchivoFuente
			{
				get
				{
					return fuente;
				}
				set
				{
					fuente = value;
				}
			}

			/// <summary>
			/// Description: Nombre del estilo de texto a añadir o modificar.
			/// </summary>
			public string Nombre
			{
				get
				{
					return nombreEstilo;
				}
				set
				{
					nombreEstilo = value;
				}
			}

			#endregion // propiedades públicas
		}

		/// <summary>
		/// Description: Clase de una nueva capa
		/// </summary>
		public sealed class LayerInfo
		{
			/// <summary>
			/// lColor keeps the index given to SetColorIndex, while Color holds the Color object.
			/// Setting Color directly does not change lColor, so the two only agree after
			/// SetColorIndex.
			/// </summary>
			private short lColor;
			/// <summary>
			/// Nullable, but the constructor always gives it a value, so GetLineWeight returns the
			/// default only if null is stored some other way.
			/// </summary>
			private LineWeight? grosorL;
			/// <summary>
			/// Exposed read-only through IdTipoLinea; the constructor sets it and lTipoLinea to
			/// ObjectId.Null, and no other code in the class changes either.
			/// </summary>
			private ObjectId IDtipoLínea;
			private bool? lBloq;
			private Color lColorLayer;
			private bool? lDesactivada;
			private string desLayer;
			private string nomTrazado;
			private bool? lInutilizada;
			private string nombreLayer;
			private Transparency lTransp;
			private bool? lTrazar;
			private ObjectId lTipoLinea;

			/// <summary>
			/// Description: Constructor de la nueva capa
			/// </summary>
			/// <param name="nombre"> Nombre de la nueva capa</param>
			public LayerInfo( string nombre )
			{
				// The nullable settings start as null, which stays distinct from an explicit false
				// or an empty value.
				Nombre = nombre;
				Descripción = null;
				Bloqueada = null;
				Color = null;
				Desactivada = null;
				EstiloTrazado = null;
				Trazar = null;
				Inutilizada = null;
				SetLineWeight( LineWeight.LineWeight000 );             // sólo para inicializar.
				TipoLínea = ObjectId.Null;  // sólo para inicializar
				// A Transparency built with TransparencyMethod.ErrorValue serves as the starting
				// value until a caller assigns a real transparency.
				Transparencia = new Transparency( TransparencyMethod.ErrorValue );
				IDtipoLínea = ObjectId.Null;
			}

			public bool? Bloqueada
			{
				get
				{
					return lBloq;
				}
				set
				{
					lBloq = value;
				}
			}

			public Color Color
			{
				get
				{
					return lColorLayer;
				}
				set
				{
					lColorLayer = value;
				}
			}

			public short GetColorIndex()
			{
				return lColor;
			}

			public void SetColorIndex( short value )
			{
				// Valid indices run from 0 to 256. Anything outside throws an AutoCAD OutOfRange
				// exception before lColor or Color changes.
				if ( value < 0 || value > 256 )
					throw new Autodesk.AutoCAD.Runtime.Exception( Autodesk.AutoCAD.Runtime.ErrorStatus.OutOfRange );

				lColor = value;
				// For example, 0 gives a ByBlock color, 256 gives ByLayer, and 7 falls to the
				// default case as ACI color 7.
				switch ( lColor )
				{
					case 0:
						Color = Color.FromColorIndex( ColorMethod.ByBlock, 0 );
						break;
					case 256:
						Color = Color.FromColorIndex( ColorMethod.ByLayer, 256 );
						break;
					default:
						Color = Color.FromColorIndex( ColorMethod.ByAci, lColor );
						break;
				}
			}

			public bool? Desactivada
			{
				get
				{
					return lDesactivada;
				}
				set
				{
					lDesactivada = value;
				}
			}

			public string Descripción
			{
				get
				{
					return desLayer;
				}
				set
				{
					desLayer = value;
				}
			}

			public string EstiloTrazado
			{
				get
				{
					return nomTrazado;
				}
				set
				{
					nomTrazado = value;
				}
			}

			/// <summary>
			/// Description: Grosor de la línea del tipo de línea
			/// </summary>
			public LineWeight GetLineWeight()
			{
				// Returns the stored weight, or the enum's default value when the nullable field
				// holds null.
				return grosorL.GetValueOrDefault();
			}

			public void SetLineWeight( LineWeight value )
			{
				grosorL = value;
			}

			public bool? Inutilizada
			{
				get
				{
					return lInutilizada;
				}
				set
				{
					lInutilizada = value;
				}
			}

			public string Nombre
			{
				get
				{
					return nombreLayer;
				}
				set
				{
					nombreLayer = value;
				}
			}

			public ObjectId IdTipoLinea
			{
				get
				{
					return IDtipoLínea;
				}
			}

			public Transparency Transparencia
			{
				get
				{
					return lTransp;
				}
				set
				{
					lTransp = value;
				}
			}

			public bool? Trazar
			{
				get
				{
					return lTrazar;
				}
				set
				{
					lTrazar = value;
				}
			}

			private ObjectId TipoLínea
			{
				get
				{
					return lTipoLinea;
				}
				set
				{
					lTipoLinea = value;
				}
			}
		}

		/// <summary>
		/// Description: Clase con los datos de entrada para los bloques dinámicos
		/// </summary>
		[Obsolete( "CLASE OBSOLETA. Sustituir por: cyvivexDatosBD" )]
		public sealed class BlockRefInfo
		{
			private bool val;
			private ObjectId id;
			private DBObject blq;
			private BlockReference blqRef;
			private BlockTableRecord blqBTR;
			private DynamicBlockReferencePropertyCollection dbrpC;
			private string nRef;
			private string nBlq;
			/// <summary>
			/// Stays 0 when the object is not a dynamic block reference, because only the success
			/// path assigns NumProps.
			/// </summary>
			private int numProps = 0;

			/// <summary>
			/// Constructor. Se especifica el objeto.
			/// </summary>
			/// <param name="o">Referencia al objeto seleccionado, Autodesk.AutoCAD.DatabaseServices.ObjectId.</param>
			public BlockRefInfo( ObjectId o )
			{
				Document dbDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
				Editor ed = dbDoc.Editor;

				Autodesk.AutoCAD.ApplicationServices.TransactionManager tm = dbDoc.TransactionManager;
				// The transaction is started here and disposed in the finally block. It is
				// committed only on the dynamic-block path; any other outcome ends it without a
				// commit.
				Transaction myTrans = tm.StartTransaction();

				// Set to false first so that a non-block object, a non-dynamic block or a caught
				// exception all leave EsValido false.
				EsValido = false;
				ObjId = o;

				try
				{
					DBObj = BlockData.OpenObject( ObjId, myTrans, OpenMode.ForRead );
					if ( BlockData.IsBlockReference( DBObj ) )
					{
						BlqRef = (BlockReference)DBObj;
						if ( BlqRef.IsDynamicBlock )
						{
							// DynamicBlockTableRecord points to the dynamic block's own
							// definition. NombreBloque comes from that record, while NombreRef is
							// the reference's Name, which can differ when the reference uses an
							// anonymous block.
							BTR = (BlockTableRecord)myTrans.GetObject( BlqRef.DynamicBlockTableRecord, OpenMode.ForRead );
							PropCol = BlqRef.DynamicBlockReferencePropertyCollection;
							NombreRef = BlqRef.Name;
							NombreBloque = BTR.Name;
							NumProps = PropCol.Count;
							EsValido = true;
							myTrans.Commit();
						}
					}
				}
				catch ( Autodesk.AutoCAD.Runtime.Exception ex )
				{
					ed.WriteMessage( "ERROR: obteniendo datos del bloque dinámico: " + ex.Message );
				}
				finally
				{
					myTrans.Dispose();
				}
			}

			#region propiedades públicas
			public bool EsValido
			{
				get
				{
					return val;
				}
				private set
				{
					val = value;
				}
			}

			public ObjectId ObjId
			{
				get
				{
					return id;
				}
				private set
				{
					id = value;
				}
			}

			public DBObject DBObj
			{
				get
				{
					return blq;
				}
				private set
				{
					blq = value;
				}
			}

			public BlockReference BlqRef
			{
				get
				{
					return blqRef;
				}
				private set
				{
					blqRef = value;
				}
			}

			public BlockTableRecord BTR
			{
				get
				{
					return blqBTR;
				}
				private set
				{
					blqBTR = value;
				}
			}

			public DynamicBlockReferencePropertyCollection PropCol
			{
				get
				{
					return dbrpC;
				}
				private set
				{
					dbrpC = value;
				}
			}

			public string NombreRef
			{
				get
				{
					return nRef;
				}
				private set
				{
					nRef = value;
				}
			}

			public string NombreBloque
			{
				get
				{
					return nBlq;
				}
				private set
				{
					nBlq = value;
				}
			}

			public int NumProps
			{
				get
				{
					return numProps;
				}
				private set
				{
					numProps = value;
				}
			}
			#endregion  // propiedades públicas
		}

		/// <summary>
		/// Description: Clase con las características de los bloques dinámicos
		/// </summary>
		public sealed class BlockDefinition
		{
			private DBObject oDBObj;
			private BlockReference oBlqRef;
			private BlockTableRecord oBlqBTR;
			private string strBlqRef;
			private string strBlq;
			/// <summary>
			/// Readonly and returned by ListaBlqDin, which has no setter, so callers add ids to
			/// this same collection instead of replacing it.
			/// </summary>
			private readonly ObjectIdCollection listOIDPaper = new ObjectIdCollection();
			private List<DynamicPropertyInfo> listPrp = new List<DynamicPropertyInfo>();

			/// <summary>
			/// Description: Constructor de la clase.
			/// </summary>
			public BlockDefinition()
			{
			}

			#region propiedades públicas
			public DBObject DBObj
			{
				get
				{
					return oDBObj;
				}
				set
				{
					oDBObj = value;
				}
			}

			public BlockReference BlqRef
			{
				get
				{
					return oBlqRef;
				}
				set
				{
					oBlqRef = value;
				}
			}

			public BlockTableRecord BTR
			{
				get
				{
					return oBlqBTR;
				}
				set
				{
					oBlqBTR = value;
				}
			}

			public string NombreRef
			{
				get
				{
					return strBlqRef;
				}
				set
				{
					strBlqRef = value;
				}
			}

			public string NombreBloque
			{
				get
				{
					return strBlq;
				}
				set
				{
					strBlq = value;
				}
			}

			/// <summary>
			/// Computed from the list's count rather than stored, so it always matches the number
			/// of entries in ListaPropiedades.
			/// </summary>
			public int NumProps
			{
				get
				{
					return listPrp.Count;
				}
			}

			public ObjectIdCollection ListaBlqDin
			{
				get
				{
					return listOIDPaper;
				}

			}

			public List<DynamicPropertyInfo> ListaPropiedades
			{
				get
				{
					return listPrp;
				}
				private set
				{
					listPrp = value;
				}
			}
			#endregion  // propiedades públicas
		}

		/// <summary>
		/// Description: Clase con las propiedades a utilizar por los bloques dinámicos y almacenadas
		///				 en la colección de propiedades de un bloque dínamico
		/// </summary>
		public sealed class DynamicPropertyInfo
		{
			public ObjectId BlockId;
			public string PropertyName;
			public string PropertyDescription;
			public short NumericCode;
			public bool IsReadOnly;
			public bool IsShown;
			public DynamicBlockReferencePropertyUnitsType UnitsType;
			public object CurrentValue;
			/// <summary>
			/// The placeholder object is replaced in the constructor by a clone of the
			/// allowed-values array, which is what lets ValoresPropiedad cast it to object[].
			/// </summary>
			private readonly object lValorAtributo = new object();
			private readonly List<object> lValoresDisponibles = new List<object>();  // lista de valores permitidos

			/// <summary>
			/// Description: Constructor de la clase. Se inicializan las propiedades que contendrá el bloque dinámico
			/// </summary>
			/// <param name="p">Propiedades de bloque dinámico</param>
			public DynamicPropertyInfo( DynamicBlockReferenceProperty p )
			{
				BlockId = p.BlockId;
				PropertyName = p.PropertyName;
				PropertyDescription = p.Description;
				NumericCode = p.PropertyTypeCode;
				IsReadOnly = p.ReadOnly;
				IsShown = p.Show;
				UnitsType = p.UnitsType;  // Returns the units type used in this property
				// A snapshot taken at construction; later changes to the block property are not
				// reflected here.
				CurrentValue = p.Value;  // Sets or gets the value for this dynamic block property
				// Copies each allowed value into the list. When the property has no allowed
				// values, both the list and the cloned array are empty.
				foreach ( var v in p.GetAllowedValues() )
				{
					lValoresDisponibles.Add( v );
				}

				// Clone makes a shallow copy of the array, so ValoresPropiedad and
				// ValoresDisponibles hold the same value objects in separate containers.
				lValorAtributo = p.GetAllowedValues().Clone();
			}

			#region propiedades públicas
			public object[] ValoresPropiedad
			{
				get
				{
					return (object[])lValorAtributo;
				}
			}

			/// <summary>
			/// Description: Returns the allowed values for this dynamic block property.
			/// </summary>
			public List<object> ValoresDisponibles
			{
				get
				{
					return lValoresDisponibles;
				}
			}

			#endregion  // propiedades públicas
		}
	}
}
// Fin Código C#
