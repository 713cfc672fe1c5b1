/*
 * Holds the layout of one screen bound to a custom table, in one of two kinds: Original, shown
 * through a SubEntityForm, or Ultra, shown through a cached UltraScreenForm whose layout is kept
 * as XML text. Controls live in a lazily created list, and each add or remove raises the matching
 * event. Serialize writes the screen as one element holding attributes, an Ultra XML child, its
 * controls and the scripts the MetadataManager holds for it. Deserialize reads that shape back,
 * looks the table up by name and rewrites certain script lines, flagging the manager when it does.
 * ScreenType is set before Table in Deserialize, because the Table setter branches on it.
 */
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.UI.PickList;
using TeldaFen.Grid.Languages;
using TeldaFen.Grid.Metadata;
using TeldaFen.Grid.Scripting;
using TeldaFen.Widgets;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;
using static TeldaFen.Grid.HashClass;

namespace TeldaFen.Grid.Layout
{
    public partial class Screen
    {
        #region Enums

        /// <summary>
        /// Written to XML as its numeric value; Deserialize maps 0 to Original and 1 to Ultra.
        /// </summary>
        public enum ScreenTypes
        {
            Original,
            Ultra
        }

        /// <summary>
        /// Stored as an int attribute and cast back on load, so the declaration order fixes the
        /// saved values.
        /// </summary>
        public enum TabOrderType
        {
            Horizontal,
            Vertical
        }

        #endregion

        #region Constructors

        /// <summary>
        /// ScreenWidth and ScreenHeight start at 600, but ScreenSize stays empty (0 by 0) until set
        /// or loaded, so EntityForm keeps the form's own size until then.
        /// </summary>
        public Screen( MetaDataManager md )
        {
            this.metadataManager = md;
            this.ScreenHeight = 600;
            this.ScreenWidth = 600;
            this.tableBackColor = SystemColors.Control;
            this.headerBackColor = Color.WhiteSmoke;
            this.footerBackColor = Color.White;
        }

        #endregion

        #region Properties

        #region Private/Internal

        private MetaDataManager metadataManager;
        private string name;
        private CustomTable table;
        private List<ControlItem> controls;
        private SubEntityForm entityForm;
        private Size screenSize;
        private Color tableBackColor;
        private Color headerBackColor;
        private Color footerBackColor;
        private int numRows;
        private int numCols;
        private ScreenTypes screenType;
        private TabOrderType tabOrder;
        private UltraScreenForm ultraScreen;
        /// <summary>
        /// Set when Deserialize reads the Ultra layout XML and cleared by ResetUltraScreen.
        /// </summary>
        internal bool ultraScreenLoaded;
        private string ultraScreenXml;
        private int screenWidth;
        private int screenHeight;

        #endregion

        #region Public

        public MetaDataManager MetadataManager
        {
            get { return metadataManager; }
        }

        public string Name
        {
            get { return this.name; }
            set { this.name = value; }
        }

        public ScreenTypes ScreenType
        {
            get { return this.screenType; }
            set { this.screenType = value; }
        }

        public string UltraScreenXML
        {
            get { return this.ultraScreenXml; }
            set { this.ultraScreenXml = value; }
        }
        /// <summary>
        /// Returns an empty string when no table is set, unlike TableName, which dereferences Table
        /// directly.
        /// </summary>
        public string TableDisplayName
        {
            get
            {
                ACTEntity entity = this.Table;
                return (entity == null) ? "" : entity.DisplayName;
            }
        }

        public CustomTable Table
        {
            get { return this.table; }
            // For an Original screen, the setter also builds a form through EntityForm and hands
            // it the new table; for Ultra it only stores the value.
            set
            {
                this.table = value;
                if( this.ScreenType == Screen.ScreenTypes.Original )
                {
                    SubEntityForm entityForm = this.EntityForm;
                    entityForm.CustomTable = value;
                }
            }
        }
        public string TableName
        {
            get { return Table.Name; }
        }

        public Color TableBackColor
        {
            get { return this.tableBackColor; }
            set { this.tableBackColor = value; }
        }
        public Color HeaderBackColor
        {
            get { return this.headerBackColor; }
            set { this.headerBackColor = value; }
        }
        public Color FooterBackColor
        {
            get { return this.footerBackColor; }
            set { this.footerBackColor = value; }
        }
        public int NumRows
        {
            // A stored 0 is replaced by 10 and kept, so assigning 0 reads back as 10; other
            // values, negatives included, pass through.
            get { if( this.numRows == 0 ) this.numRows = 10; return this.numRows; }
            set { this.numRows = value; }
        }
        public int NumCols
        {
            // A stored 0 is replaced by 6 and kept, in the same way as NumRows.
            get { if( this.numCols == 0 ) this.numCols = 6; return this.numCols; }
            set { this.numCols = value; }
        }
        public TabOrderType TabOrder
        {
            get { return this.tabOrder; }
            set { this.tabOrder = value; }
        }
        public int ScreenWidth
        {
            get { return this.screenWidth; }
            set { this.screenWidth = value; }
        }
        public int ScreenHeight
        {
            get { return this.screenHeight; }
            set { this.screenHeight = value; }
        }
        /// <summary>
        /// Created on first access, so callers never get null, and the list is shared, not copied.
        /// </summary>
        public List<ControlItem> Controls
        {
            get { if( this.controls == null ) this.controls = new List<ControlItem>(); return this.controls; }
        }
        public SubEntityForm EntityForm
        {
            // Each get on an Original screen builds a new SubEntityForm from the current name,
            // table and colors and stores it in the field; Ultra screens get null.
            get
            {
                if( this.ScreenType == ScreenTypes.Original )
                {
                    this.entityForm = new SubEntityForm( this.MetadataManager, this.Table, this );
                    this.entityForm.FormClosed += entityForm_FormClosed;
                    this.entityForm.Title = this.Name;
                    this.entityForm.TableBackColor = this.TableBackColor;

                    this.entityForm.TitleColor = this.HeaderBackColor;
                    this.entityForm.FooterColor = this.FooterBackColor;

                    // Applies ScreenSize only when both sides are non-zero; otherwise the form
                    // keeps its default size.
                    if( this.ScreenSize.Width != 0 && this.ScreenSize.Height != 0 )
                        this.entityForm.Size = this.ScreenSize;

                    return this.entityForm;
                }
                else
                {
                    return null;
                }
            }
        }

        private void entityForm_FormClosed( object sender, FormClosedEventArgs e )
        {
        }

        public UltraScreenForm UltraScreen
        {
            // Unlike EntityForm, the Ultra form is built once and reused until ResetUltraScreen
            // disposes it; Original screens get null.
            get
            {
                if( this.ScreenType == ScreenTypes.Ultra )
                {
                    if( this.ultraScreen == null )
                    {
                        this.ultraScreen = new UltraScreenForm( this.MetadataManager, this, this.Table, null );
                    }
                    return this.ultraScreen;
                }
                else
                    return null;
            }
        }

        public bool IsDefault
        {
            // True when any relationship of the table refers to this exact instance; Table must be
            // set, because it is read without a null check.
            get
            {
                foreach( Relationship r in this.Table.Relationships )
                {
                    if( r.Screen == this )
                        return true;
                }
                return false;
            }
        }
        public Size ScreenSize
        {
            get
            {
                return this.screenSize;
            }
            set
            {
                this.screenSize = value;
            }
        }

        #endregion

        #endregion

        #region Events

        public event ControlAddedEventHandler ControlAdded;
        public event ControlRemovedEventHandler ControlRemoved;

        #endregion

        #region Methods

        #region Public

        public override  String ToString()
        {
 	        return Name;
        }
        /// <summary>
        /// The control is added before the event is raised, so handlers already see it in Controls;
        /// copying the delegate to a local keeps it stable between the null check and the call.
        /// </summary>
        public void AddControl( ControlItem control )
        {
            this.Controls.Add( control );
            ControlAddedEventHandler handler = this.ControlAdded;
            if( handler != null )
            {
                handler( this, new ControlAddedEventArgs( control ) );
            }
        }
        /// <summary>
        /// The event is raised even when the control was not in the list and nothing was removed.
        /// </summary>
        public void RemoveControl( ControlItem control )
        {
            this.Controls.Remove( control );
            ControlRemovedEventHandler handler = this.ControlRemoved;
            if( handler != null )
            {
                handler( this, new ControlRemovedEventArgs( control ) );
            }
        }
        /// <summary>
        /// Matches by field name with ordinal, case-sensitive equality, treating a null name as
        /// empty, so a field named null matches a control whose field name is empty. Controls
        /// without a field are skipped.
        /// </summary>
        public bool ContainsField( FieldClass fld )
        {
            foreach( var ctl in this.Controls )
            {
                if( ( ctl.Field != null ) && ( String.Equals( ctl.Field.Name ?? "", fld.Name ?? "" ) ) )
                {
                    return true;
                }
            }

            return false;
        }
        /// <summary>
        /// Same matching as ContainsField, but on relationship names, for controls that carry a
        /// relationship.
        /// </summary>
        public bool ContainsGrid( Relationship rel )
        {
            foreach( var ctl in this.Controls )
            {
                if( ( ctl.Relationship != null ) && ( String.Equals( ctl.Relationship.RelationshipName ?? "", rel.RelationshipName ?? "" ) ) )
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Disposes the cached Ultra form so the next UltraScreen get builds a fresh one, and
        /// clears the loaded flag.
        /// </summary>
        public void ResetUltraScreen()
        {
          if( this.ultraScreen != null )
          {
            this.ultraScreen.Dispose();
            this.ultraScreen = null;
          }

          this.ultraScreenLoaded = false;
        }

        /// <summary>
        /// Adds one tab using the localized layout title and label; it reaches the tab through
        /// UltraScreen, so the screen must be of type Ultra.
        /// </summary>
        public void ConfigureNewDefaultUltraScreen()
        {
            this.UltraScreen.rxz.rpj.AddTab( Strings.gcScreenLayoutTitle, Strings.gcScreenLayoutLabel );
        }

        #region Serialization

        /// <summary>
        /// Element and attribute names come from hash404102848.wc304820201 by key, and Deserialize
        /// must use the same keys to read them back. Table must be set, because its Name is
        /// written.
        /// </summary>
        public void Serialize( XmlWriter writer )
        {
            writer.WriteStartElement( hash404102848.wc304820201( 37310 ) );
            writer.WriteAttributeString( hash404102848.wc304820201( 25018 ), this.Name );
            // Written as the enum's number (0 or 1), which Deserialize parses as a double and
            // compares.
            writer.WriteAttributeString( hash404102848.wc304820201( 39080 ), ((long)this.ScreenType).ToString() );
            writer.WriteAttributeString( hash404102848.wc304820201( 39172 ), this.Table.Name );
            writer.WriteAttributeString( hash404102848.wc304820201( 37404 ), this.ScreenSize.Width.ToString() );
            writer.WriteAttributeString( hash404102848.wc304820201( 113932 ), this.ScreenSize.Height.ToString() );
            // Colors are saved as signed ARGB integers, which Color.FromArgb turns back into the
            // same color.
            writer.WriteAttributeString( hash404102848.wc304820201( 39240 ), this.HeaderBackColor.ToArgb().ToString() );
            writer.WriteAttributeString( hash404102848.wc304820201( 39274 ), this.FooterBackColor.ToArgb().ToString() );
            writer.WriteAttributeString( hash404102848.wc304820201( 39208 ), this.TableBackColor.ToArgb().ToString() );
            writer.WriteAttributeString( hash404102848.wc304820201( 39308 ), this.NumRows.ToString() );
            writer.WriteAttributeString( hash404102848.wc304820201( 39326 ), this.NumCols.ToString() );
            writer.WriteAttributeString( hash404102848.wc304820201( 39344 ), ((int)this.TabOrder).ToString() );


            // Only Ultra screens carry their layout XML, written as CDATA so its markup stays
            // text.
            if( this.ScreenType == ScreenTypes.Ultra )
            {
                writer.WriteStartElement( hash404102848.wc304820201( 39462 ) );
                writer.WriteCData( this.UltraScreenXML );
                writer.WriteEndElement();
            }

            // Controls and then scripts are written as child elements, in the order the read loop
            // in Deserialize accepts.
            foreach( ControlItem ctl in this.Controls )
            {
              ctl.Serialize( writer );
            }

            foreach( var script in MetadataManager.ScriptManager.get_Scripts( this ) )
            {
              script.Serialize( writer );
            }


            writer.WriteEndElement();
        }

        /// <summary>
        /// Passing an empty parent name makes the table name come from the element's own attribute.
        /// </summary>
        public void Deserialize( XmlReader reader )
        {
            Deserialize( reader, "" );
        }

        /// <summary>
        /// The reader must sit on the screen element; otherwise nothing is read and the reader does
        /// not move.
        /// </summary>
        public void Deserialize( XmlReader reader, string parentQualifiedTableName )
        {
            string t = hash404102848.wc304820201( 37310 );
            if( reader.LocalName != t )
                return;

            this.Name = (String)reader[hash404102848.wc304820201( 25018 )];

            // A non-empty parent-qualified name overrides the table attribute.
            string tableName = parentQualifiedTableName;
            if( String.IsNullOrEmpty( tableName ) )
                tableName = (String)reader[hash404102848.wc304820201( 39172 )];

            string type = (String)reader[hash404102848.wc304820201( 39080 )];
            // An empty type or one parsing to 0 means Original, and 1 means Ultra; any other
            // number leaves ScreenType unchanged.
            if( String.IsNullOrEmpty( type ) || Parser.GetDouble( type ) == 0d )
                ScreenType = ScreenTypes.Original;
            else if( Parser.GetDouble( type ) == 1d )
                ScreenType = ScreenTypes.Ultra;

            // ScreenType is set first, so for Original the Table setter already builds a form. If
            // no table matches the name, loading stops here and sizes, colors, controls and
            // scripts stay unread.
            this.Table = MetadataManager.CTM.get_CustomTable( tableName );
            if( this.Table == null )
                return;

            // A zero width or height falls back to 800 by 600; writing to the field keeps the Size
            // struct updated in place.
            this.screenSize.Width = Parser.GetIntValue( reader[hash404102848.wc304820201( 37404 )] );
            if( this.screenSize.Width == 0 )
                this.screenSize.Width = 800;
            this.screenSize.Height = Parser.GetIntValue( reader[hash404102848.wc304820201( 113932 )] );
            if( this.screenSize.Height == 0 )
                this.screenSize.Height = 600;

            this.HeaderBackColor = Color.FromArgb( Parser.GetIntValue( reader["HeaderBackColor"] ) );
            this.FooterBackColor = Color.FromArgb( Parser.GetIntValue( reader[hash404102848.wc304820201( 39274 )] ) );
            this.TableBackColor = Color.FromArgb( Parser.GetIntValue( reader[hash404102848.wc304820201( 39208 )] ) );

            // A 0 here is later shown as 10 rows or 6 columns by the property getters.
            this.NumRows = Parser.GetIntValue( reader[hash404102848.wc304820201( 39308 )] );
            this.NumCols = Parser.GetIntValue( reader[hash404102848.wc304820201( 39326 )] );
            this.TabOrder = (TabOrderType)Parser.GetIntValue( reader[hash404102848.wc304820201( 39344 )] );

            // A self-closing screen element has no children, so the read loop would otherwise run
            // past it.
            if( reader.IsEmptyElement )
                return;

            // ReadElementString already leaves the reader on the node after the element, so
            // readAhead skips the next Read and that node is not lost.
            bool readAhead = false;
            ControlItem c;

            while( true )
            {
                if( !readAhead )
                    reader.Read();
                readAhead = false;

                if( reader.NodeType == System.Xml.XmlNodeType.Element )
                {
                    string rowName = reader.LocalName ?? "";

                    if( rowName == hash404102848.wc304820201( 39462 ) )
                    {
                        this.UltraScreenXML = reader.ReadElementString();
                        this.ultraScreenLoaded = true;
                        readAhead = true;
                    }
                    else if( rowName == hash404102848.wc304820201( 141614 ) )
                    {
                        // The control is added before it is read, so ControlAdded handlers see it
                        // with no content yet.
                        c = new ControlItem( this );
                        this.AddControl( c );
                        c.Deserialize( reader );
                    }
                    else if( rowName == hash404102848.wc304820201( 32544 ) )
                    {
                        Script script = new Script( MetadataManager );
                        script.Screen = this;
                        script.Deserialize( reader );

                        // Empty entries are dropped, so the source changes (including its blank
                        // lines) only when a line is rewritten and the parts are joined again
                        // below.
                        string[] lines = script.SourceCode.Split( new string[] { hash404102848.wc304820201( 103014 ) }, StringSplitOptions.RemoveEmptyEntries );
                        List<string> newLines = new List<string>();
                        bool changed = false;
                        foreach( string line in lines )
                        {
                            if( line.Contains( hash404102848.wc304820201( 141770 ) ) && line.Contains( hash404102848.wc304820201( 141792 ) ) )
                            {
                                changed = true;
                                // A matching line is split on the second marker; the text before
                                // it is trimmed, loses its last character and is joined to the
                                // rest with fixed pieces from the string table.
                                string[] parts = line.Split( new string[] { hash404102848.wc304820201( 141792 ) }, StringSplitOptions.RemoveEmptyEntries );
                                string first = parts[0].Trim();
                                newLines.Add( first.Substring( 0, first.Length - 1 ) + hash404102848.wc304820201( 1138 ) + parts[1] + hash404102848.wc304820201( 141798 ) );
                            }
                            else
                            {
                                newLines.Add( line );
                            }
                        }

                        // Rewritten source is stored back, and NeedsUpdating marks the metadata as
                        // changed.
                        if( changed )
                        {
                            MetadataManager.NeedsUpdating = true;
                            script.SourceCode = String.Join( hash404102848.wc304820201( 103014 ), newLines.ToArray() );
                        }

                        MetadataManager.ScriptManager.AddScript( script );
                    }
                }

                // The loop ends on this screen's end tag, or on an empty element with the same
                // name.
                if( ( reader.NodeType == System.Xml.XmlNodeType.EndElement ) && ( reader.LocalName == t ) )
                    break;

                if( ( reader.IsEmptyElement ) && ( reader.LocalName == t ) )
                    break;
            }
        }

        #endregion

        #endregion

        #endregion
    }
}
