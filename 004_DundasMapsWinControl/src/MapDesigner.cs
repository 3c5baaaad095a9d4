using System;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Data.OleDb;
using System.Data;
using System.Reflection;
using System.Drawing.Drawing2D;
using System.IO;
using System.Globalization;
using System.ComponentModel.Design; 
using System.ComponentModel.Design.Serialization;
using System.Drawing.Design;
using Dundas.Utilities;
using Microsoft.Win32;

namespace Dundas.Maps.WinControl
{
    #region MapDesigner Class

	// MapDesigner class.
    internal class MapDesigner : ControlDesigner
	{		
		#region members
        // designer that was initialized last
        internal static ControlDesigner ActiveDesigner = null; 
		
        IComponentChangeService _icc = null;

        private Assembly DLLReaderPtr = null;
		#endregion

		#region initialization
		// Initializes the designer.
		// <param name="component">The control the designer is associated with.</param>
		// <returns>Nothing.</returns>
		// <remarks>A new designer object is always initialized with this method before it is used.</remarks>
		public override void Initialize(IComponent component)
		{
			// Base class Initialize
			base.Initialize (component);

            // The most recently initialized designer; it is replaced whenever another map designer
            // is initialized.
            MapDesigner.ActiveDesigner = this;

			// handle events
			if (this.ICC != null)
			{
				ICC.ComponentChanged += new ComponentChangedEventHandler(this.OnComponentChanged); //at design time
				ICC.ComponentRemoved += new ComponentEventHandler(this.OnComponentRemoved);
			}

			// Handle Event - we are going to adjust binding rules before databinding - events will happen in cascading effect
			MapControl map = component as MapControl;
			if( map != null )
			{
				// Subscribed so tables can be padded before each binding rule reads them.
				map.BeforeDataBind += new DataBindEventHandler(this.OnBeforeDataBind);
			}
		}

		public override void OnSetComponentDefaults()
		{
			base.OnSetComponentDefaults ();
            
            MapControl map = (MapControl)this.Control;

            // Reset defaults to on. It is turned off only by a DesignerReset value of 0 under
            // either registry path; a missing or non-integer value falls to the catch and keeps
            // the reset.
            bool reset = true; //set default

            // check registry to see if the control should be reset
            try
            {
                string keyName = @"SOFTWARE\Dundas\TeldaRa\";
                RegistryKey mainKey = Registry.LocalMachine.OpenSubKey(keyName);
                // key not found, try the alternative location
                if (mainKey == null)
                {
                    keyName = @"SOFTWARE\Wow6432Node\Dundas\TeldaRa\";
                    mainKey = Registry.LocalMachine.OpenSubKey(keyName); //Win32 on Windows7 64bit 
                }
                if (mainKey != null)
                {
                    // Throws when the value is missing or not an int, and the catch below then
                    // keeps reset true.
                    int val = (int)mainKey.GetValue("DesignerReset");
                    reset = (val == 0) ? false : true;
                }
            }
            catch
            {
                //ignore any errors here and just set reset to true
            }

            if (reset)
            {
                // On a newly dropped control, no wizard is shown; if the reset assembly cannot be
                // loaded, the user is asked whether to turn the reset off.
                Reset(Control, false, true);
            }
		}		

		// Shadow the DataSource property
		protected override void PreFilterProperties(System.Collections.IDictionary properties)
		{
			// Replaces the DataSource descriptor so the designer's shadow DataSource property
			// below is used, with MapPropertyConverter.
			base.PreFilterProperties (properties);

			// Create new properties using shadow properties 
			properties[ "DataSource" ] = TypeDescriptor.CreateProperty( 
					   typeof(MapDesigner), 
					   (PropertyDescriptor)properties[ "DataSource" ], new Attribute[] { new TypeConverterAttribute(typeof(MapPropertyConverter)) }); 
		}

		#endregion

		#region Verbs
		// Add verbs for the designer menu.
		public override DesignerVerbCollection Verbs
		{
			get
			{
				DesignerVerbCollection verbs = new DesignerVerbCollection(); 
				verbs.Add(new DesignerVerb(SR.DesignerVerbReset,                  new EventHandler(OnVerbReset))); 
				verbs.Add(new DesignerVerb(SR.DesignerVerbLoadShapeFile,          new EventHandler(OnVerbCreateGroups))); 
                verbs.Add(new DesignerVerb(SR.DesignerVerbAppendToShapeFile,      new EventHandler(OnVerbLoadFromESRIShapeFile))); 
				verbs.Add(new DesignerVerb(SR.DesignerVerbLoadMapFile,            new EventHandler(OnVerbLoadMapFile))); 
				verbs.Add(new DesignerVerb(SR.DesignerVerbSaveMapFile,            new EventHandler(OnVerbSaveMapFile))); 
                verbs.Add(new DesignerVerb(SR.DesignerVerbSetDefaultFonts,        new EventHandler(OnVerbSetDefaultFonts))); 
                verbs.Add(new DesignerVerb(SR.DesignerVerbRegistryOptions,        new EventHandler(OnVerbRegistryOptions))); 
				return verbs; 
			} 
		} 
		#endregion

		#region Event Handlers

        // Handle the verb that creates groups from the existing shapes.
		private void OnVerbCreateGroups(object sender, EventArgs e) 
		{
			MapControl mapControl = this.Control as MapControl; 
			if( mapControl!=null )
			{

                // Get user interface service so the wizard could be parented to VS
                //************************************************************************************
                IUIService uiService = GetService(typeof(IUIService)) as IUIService;
                IWin32Window parentWindow = null;
                if (uiService != null)
                {
                    parentWindow = uiService.GetDialogOwnerWindow();
                }
                
                // Make sure that there are shapes
                //************************************************************************************
                if( mapControl.Shapes.Count == 0 )
                {
                    MessageBox.Show( SR.ExceptionNoSampleShapesShapesMissing );
                    return;
                }

                // Make sure that there are shape fields
                //************************************************************************************
                if( mapControl.ShapeFields.Count == 0 )
                {
                    MessageBox.Show( SR.ExceptionNoSampleShapeFieldsMissing );
                    return;
                }

				//Add all columns from a template map to the records
				DataTable dt = new DataTable();
                Hashtable dataRowShape = new Hashtable();
				foreach( Field field in mapControl.ShapeFields )
				{
					dt.Columns.Add( field.Name , field.Type );
				}
                //Iterate used to avoid conversion
                DataRow row;
                foreach (Shape shape in mapControl.Shapes)
				{
                    row = dt.NewRow();
					foreach( Field field in mapControl.ShapeFields )
					{
						// Copies each shape's field values into a row, and dataRowShape keeps each
						// row's source shape.
						row[field.Name] = shape[field.Name];
					}
                    dataRowShape[row] = shape;
					dt.Rows.Add( row );
				}


                string dataValueField = "";
                string layerName = "";
                string groupNameField = "";
                string[] groupFieldValues = new string[0];
                ColumnImportMode[] importModes = new ColumnImportMode[0];

                // prepare the wizard state
                //************************************************************************************
                WizardState state = new WizardState();
                state._currentValues = dt;
                state._shapeType = ShapeType.Polygon;
                foreach (Layer layer in mapControl.Layers)
                {
                    state._uniqueConstantChoices.Add(layer.Name);
                }

                // display wizard
                using (ImportWizard wizard = new ImportWizard())
                {
                    wizard.Pages.Add(new ColumnSelectionPage2());
                    wizard.Pages.Add(new ColumnImportPage());
                    wizard.Start(state);
                    if (parentWindow != null)
                    {
                        wizard.StartPosition = FormStartPosition.CenterParent;
                    }

                    // Cancelling the wizard returns before any group fields or groups are created,
                    // so the map is left unchanged.
                    if (wizard.ShowDialog(parentWindow) == DialogResult.OK)
                    {
                        // retrieve user selection
                        dataValueField = state._inputField;
                        groupNameField = state._uniqueIdName;
                        layerName = state._uniqueConstantValue;

                        // create new layer if neccesarry
                        if (layerName != null && layerName != "" && mapControl.Layers.GetByName(layerName) == null)
                        {
                            mapControl.Layers.Add(layerName);
                        }

                        // retrieve column modes for a column
                        groupFieldValues = new string[state._nonValueFieldNames.Count];
                        state._nonValueFieldNames.CopyTo(groupFieldValues, 0);
                        importModes = new ColumnImportMode[state._nonValueFieldNames.Count];
                        for (int il = 0; il < groupFieldValues.Length; ++il)
                        {
                            importModes[il] = (ColumnImportMode)state._headerImportModes[groupFieldValues[il]];
                        }

                        if (state._healthBleed)
                        {
                            ComputeGroupData(dt, dataValueField, groupFieldValues, importModes);
                        }
                    }
                    else
                    {
                        return;
                    }
                }


                //create group fields if needed
                //************************************************************************************
                for( int il = 0; il < groupFieldValues.Length; il++ )
                {
                    string colName = groupFieldValues[il];
                    // Assumes every chosen column is also a shape field, because shapeField is
                    // read without a null check.
                    Field shapeField = mapControl.ShapeFields[colName];
                    Field groupField = mapControl.GroupFields.GetByName( colName );
                    if( groupField == null  )
                    {
                        Field field = new Field();
                        field.Name = shapeField.Name;
                        field.Type = shapeField.Type;
                        mapControl.GroupFields.Add( field );
                    }
                    else if( groupField.Type != shapeField.Type  )
                    {
                        // A group field that already exists with a different type is dropped by
                        // nulling its slot. The loops that fill groups skip null names, so a type
                        // clash never writes a value.
                        groupFieldValues[il] = null;
                    }
                }//end of "for( int il = 0;"

                // Groups must exist after this call, because the loop below looks each one up by
                // the data value and skips values that have no group.
                mapControl.Core.CreateGroups(dataValueField, layerName, groupNameField);

                // fill group entities
                //***************************************************************************************
                object val;
                Group gr;
                foreach (DataRow drow in dt.Rows)
                {
                    // Cells that hold no value are DBNull rather than null, so they pass this
                    // check and are looked up by their string form.
                    val = drow[dataValueField];
                    if (val != null)
                    {
                        gr = mapControl.Groups[val.ToString()];
                        if (gr != null)
                        {
                            foreach (string colName in groupFieldValues)
                            {
                                if (colName != null)
                                {
                                    gr[colName] = drow[colName];
                                }
                            }
                        }// end of "if( gr != null )"
                    }// end of "if( val != null )"
                }// end of "foreach (DataRow drow" loop

                mapControl.Update();

                RaiseComponentChanged( null, null, null );
			}//end of "if(mapControl!=null)"
		}//end of function


		// Handle the "Load ESRI shape file" verb.
        private void OnVerbLoadFromESRIShapeFile(object sender, EventArgs e) 
		{
            if( this.Control != null && this.Control is MapControl )
            {
                MapControl map = (MapControl)this.Control; 
            
                // Get user interface service so the wizard could be parented to VS
                //************************************************************************************
                IUIService uiService = GetService(typeof(IUIService)) as IUIService;
                IWin32Window parentWindow = null;
                if (uiService != null)
                {
                    parentWindow = uiService.GetDialogOwnerWindow();
                }

                using( OpenFileDialog dialog = new OpenFileDialog() ) 
                {
                    dialog.Filter = SR.FileDialogSHPFilter;
                    // Allows several shapefiles to be imported together. They must all share the
                    // first file's shape type and data schema, or the import stops before anything
                    // changes.
                    dialog.Multiselect = true; //to allow appending to mereged shapefiles
                    dialog.RestoreDirectory = true;
                    if( dialog.ShowDialog() == DialogResult.OK )
                    {
                        try
                        {
                            // load shapefile
                            ArrayList shapeFileReaders = new ArrayList();
                            ShapeFileReader reader;
                            bool hasSameSchema;
                            foreach( string fileName in dialog.FileNames )
                            {
                                reader = new ShapeFileReader();
                                reader.FileName = fileName;
                                reader.Load();
                                if(shapeFileReaders.Count>0)
                                {
                                    if( reader.ShapeType != ((ShapeFileReader)shapeFileReaders[0]).ShapeType )
                                    {
                                        MessageBox.Show(SR.ExceptionMultipleFilesDifferentShapeTypes, SR.MessageBoxCaptionError, MessageBoxButtons.OK, MessageBoxIcon.Warning );
                                        return;
                                    }

                                    hasSameSchema = (ShapeFileReader.IsDataSchemaIdentical(reader.Table, ((ShapeFileReader)shapeFileReaders[0]).Table));
                                    if( !hasSameSchema )
                                    {
                                        MessageBox.Show(SR.ExceptionMultipleFilesDifferentShapeDatabase , SR.MessageBoxCaptionError, MessageBoxButtons.OK, MessageBoxIcon.Warning );
                                        return;
                                    }
                                }
                                shapeFileReaders.Add( reader );
                            }

                            //merge tables from all readers
                            DataTable data =  null;
                            Hashtable hWriteRow = new Hashtable();
                            if( shapeFileReaders.Count > 0 )
                            {
                                try
                                {
                                    // Clones only the schema of the first table, then copies in
                                    // the rows of every reader. hWriteRow maps each merged row
                                    // back to its source row so computed values can be written
                                    // back.
                                    data = ((ShapeFileReader)shapeFileReaders[0]).Table.Clone();
                                    data.BeginLoadData();

                                    foreach (ShapeFileReader shpReader in shapeFileReaders)
                                    {
                                        foreach (DataRow sinkRow in shpReader.Table.Rows)
                                        {
                                            DataRow row = data.NewRow();
                                            row.ItemArray = sinkRow.ItemArray;
                                            data.Rows.Add(row);
                                            hWriteRow[row] = sinkRow;
                                        }
                                    }
                                }
                                finally
                                {
                                    // data is only null when there are no readers, and this block
                                    // runs only when there is at least one, so EndLoadData is not
                                    // reached with null.
                                    data.EndLoadData();
                                    data.AcceptChanges();
                                }
                            }

                            // initialize 
                            string dataValueField = "";
                            string[] groupFieldValues = new string[0];
                            ColumnImportMode[] importModes = new ColumnImportMode[0];
                            string layerName = "";
                            string groupNameField = "";

                            WizardState state = new WizardState();
                            state._currentValues = data;
                            foreach (Layer layer in map.Layers)
                            {
                                state._uniqueConstantChoices.Add(layer.Name);
                            }

                            // let the user choose how the data will be imported
                            if( data.Rows.Count > 0 )
                            {
                                state._shapeType = ((ShapeFileReader)shapeFileReaders[0]).ShapeType;
                                using (ImportWizard wizard = new ImportWizard())
                                {
                                    wizard.Pages.Add(new ColumnOptionsPage());
                                    wizard.Pages.Add(new ColumnSelectionPage());
                                    wizard.Pages.Add(new SummaryPage());
                                    wizard.Start(state);
                                    if (parentWindow != null)
                                    {
                                        wizard.StartPosition = FormStartPosition.CenterParent;
                                    }

                                    if (wizard.ShowDialog(parentWindow) == DialogResult.OK)
                                    {
                                        dataValueField = state._inputField;
                                        groupFieldValues = new string[state._nonValueFieldNames.Count];
                                        state._nonValueFieldNames.CopyTo(groupFieldValues, 0);
                                        importModes = new ColumnImportMode[state._nonValueFieldNames.Count];
                                        for (int il = 0; il < groupFieldValues.Length; ++il)
                                        {
                                            importModes[il] = (ColumnImportMode)state._headerImportModes[groupFieldValues[il]];
                                        }
                                        groupNameField = state._uniqueIdName;
                                        layerName = state._uniqueConstantValue;

                                        // create new layer if neccesarry
                                        if (layerName != null && layerName != "" && map.Layers.GetByName(layerName) == null)
                                        {
                                            map.Layers.Add(layerName);
                                        }

                                        if (state._healthBleed)
                                        {
                                            ComputeGroupData(data, dataValueField, groupFieldValues, importModes);
                                        }

                                        // write the computed values back to the rows of the readers
                                        foreach (DataRow row in data.Rows)
                                        {
                                            DataRow sourceRow = (DataRow)hWriteRow[row];
                                            foreach (string colName in groupFieldValues)
                                            {
                                                sourceRow[colName] = row[colName];
                                            }
                                        }
                                    }
                                    else
                                    {
                                        return;
                                    }
                                }
                            }
                        
                            Cursor.Current = Cursors.WaitCursor;

                            foreach( ShapeFileReader reader1 in shapeFileReaders )
                            {
                                // Each reader is imported separately with the same wizard choices,
                                // in the order the files were chosen.
                                map.Core.ImportShapeFile(reader1, dataValueField, groupFieldValues, importModes, layerName, groupNameField);
                            }

                            map.Update();

                            RaiseComponentChanged( null, null, null );
                        }
                        catch
                        {
                            throw; //let the outside framework handle this
                        }
                        finally
                        {
                            Cursor.Current = Cursors.Default;
                        }
                    }//end of "if( dialog.ShowDialog() == DialogResult.OK )"
                }//end of "using( OpenFileDialog dialog = new OpenFileDialog() )"
            }//end of "if( Control != null && Control is MapControl )"
		}//end of OnVerbLoadFromESRIShapeFile(Object, EventArgs)


		// load the control state from a map file
		private void OnVerbLoadMapFile(object sender, EventArgs e) 
		{ 
            if (Control != null && Control is MapControl)
            {
                MapControl map = (MapControl)Control;

                // Call File Dialog 
                using( OpenFileDialog dialog = new OpenFileDialog() ) 
                {
                    dialog.Filter = SR.FileDialogMapFilter; 
                    dialog.RestoreDirectory = true; 
                    if( dialog.ShowDialog() == DialogResult.OK )
                    {
                        // The current state is saved first so that a failed load can be rolled
                        // back before the exception is passed on.
                        using (MemoryStream backup = new MemoryStream())
                        {
                            // keep the current state so it can be restored on failure
                            map.Serializer.Save(backup);
                            SerializationFormat backupFormat = map.Serializer.Format;
                            try
                            {
                                map.Serializer.ResetWhenLoading = true;
                                // The file extension alone picks the format: .xws is read as XML
                                // with unknown attributes ignored, anything else as binary. The
                                // previous settings are restored afterwards.
                                if (dialog.FileName.ToLower().EndsWith(".xws"))
                                {
                                    SerializationFormat format = map.Serializer.Format;
                                    map.Serializer.Format = SerializationFormat.Xml;
                                    bool ignoreUnknown = map.Serializer.IgnoreUnknownXmlAttributes;
                                    map.Serializer.IgnoreUnknownXmlAttributes = true;
                                    map.Serializer.Load(dialog.FileName);
                                    // These restores run only when the load succeeds; after an
                                    // exception, the catch below restores Format, and
                                    // IgnoreUnknownXmlAttributes keeps the value set above.
                                    map.Serializer.IgnoreUnknownXmlAttributes = ignoreUnknown;
                                    map.Serializer.Format = format;
                                }
                                else
                                {
                                    SerializationFormat format = map.Serializer.Format;
                                    map.Serializer.Format = SerializationFormat.Binary;
                                    map.Serializer.Load(dialog.FileName);
                                    map.Serializer.Format = format;
                                }

                                map.Update();

                                RaiseComponentChanged(null, null, null); 
                            }
                            catch
                            {
                                map.Serializer.Format = backupFormat;
                                backup.Position = 0;
                                map.Serializer.Load(backup);
                                throw;
                            }
                        }
                    }//end of "if(dialog.ShowDialog() == DialogResult.OK)"
                }//end of "using(OpenFileDialog dialog = new OpenFileDialog())"
            }// end of "if( Control != null && Control is MapControl )"
		}// end of OnVerbLoadMapFile(object, EventArgs)

		//******************************************************************************************
		//save control state into file
		//******************************************************************************************
		private void OnVerbSaveMapFile(object sender, EventArgs e)
		{
			//retrieve Map control from the designer
            if (Control != null && Control is MapControl)
            {
                MapControl map = (MapControl)Control;

                using( SaveFileDialog dialog = new SaveFileDialog() ) 
				{
					dialog.Filter = SR.FileDialogMapFilter; 
					dialog.RestoreDirectory = true; 
					if( dialog.ShowDialog() == DialogResult.OK )
					{
						// Same extension rule as loading: .xws is written as XML, anything else as
						// binary, and the previous format is restored afterwards.
						if (dialog.FileName.ToLower().EndsWith(".xws"))
						{
							SerializationFormat format = map.Serializer.Format;
							map.Serializer.Format = SerializationFormat.Xml;
							map.Serializer.Save(dialog.FileName);
							map.Serializer.Format = format;
						}
						else
						{
							SerializationFormat format = map.Serializer.Format;
							map.Serializer.Format = SerializationFormat.Binary;
							map.Serializer.Save(dialog.FileName);
							map.Serializer.Format = format;
						}
					}//end of "if( dialog.ShowDialog() == DialogResult.OK )"
				}// end of "using( SaveFileDialog dialog = new SaveFileDialog() )"
			}// end of "if( Control != null && Control is MapControl )"
		}//end of "private void OnVerbSaveMapFile(object sender, EventArgs e)"

        // Handle the "Set Default Fonts" verb
        private void OnVerbSetDefaultFonts(object sender, EventArgs e)
        {
            if (Control != null && Control is MapControl)
            {
                MapControl map = (MapControl)Control;

                try
                {
                    // ask confirmation
                    DialogResult result = MessageBox.Show(SR.FontLbl, SR.FontMessageBoxCaption,
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                    if (result == DialogResult.Yes)
                    {
                        // keep serializer settings
                        string serializableContent = map.Serializer.SerializableContent;
                        string nonSerializableContent = map.Serializer.NonSerializableContent;

                        // temporary set parameters of serializer
                        map.Serializer.Content = SerializationContent.All;
                        // Appends to the existing list with a ':' separator, keeping
                        // ShapeFieldsTable and GroupFieldsTable out of the reset. An empty
                        // SerializableContent is set to "none", no serializable content, so that
                        // the reset leaves the map's content alone.
                        if( map.Serializer.NonSerializableContent.Length > 0 )
                        {
                            map.Serializer.NonSerializableContent += ":";
                        }
                        map.Serializer.NonSerializableContent += "ShapeFieldsTable,GroupFieldsTable";
                        if( map.Serializer.SerializableContent.Length==0 )
                        {
                            map.Serializer.SerializableContent = "none";
                        }

                        // reset the map
                        map.Serializer.Reset();

                        // The serializer settings are put back only after this call. Any exception
                        // leaves them changed and is silently swallowed.
                        map.Core.ResetFonts();

                        // restore serializer settings
                        map.Serializer.SerializableContent = serializableContent;
                        map.Serializer.NonSerializableContent = nonSerializableContent;

                        // redraw map
                        map.Invalidate();
                        map.Update();
                        RaiseComponentChanged(null, null, null);
                    }
                }
                catch
                {
                }
            }
        }// end of OnVerbSetDefaultFonts(object, EventArgs)

        // Handle the "Designer Options" verb.
        private void OnVerbRegistryOptions(object sender, EventArgs e)
        {
            // display main dialog
            IUIService uiService = GetService(typeof(IUIService)) as IUIService;
            if (uiService == null)
            {
                return;
            }

            IWin32Window parentWindow = uiService.GetDialogOwnerWindow();
            // Without an owner window the options dialog is not shown at all.
            if (parentWindow == null)
            {
                return;
            }
            using (SettingsDialog frmOptions = new SettingsDialog(this))
            {
                frmOptions.ShowDialog(parentWindow);
            }
        }
        #endregion

        #region ICC Property
        /// <summary>
        /// Detaches the same handlers that Initialize attached, so the designer is not kept alive
        /// by the services.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (this.ICC != null)
                {
                    this.ICC.ComponentChanged -= new ComponentChangedEventHandler(this.OnComponentChanged); //at design time
                    this.ICC.ComponentRemoved -= new ComponentEventHandler(this.OnComponentRemoved);
                }

                // Handle Event - we are going to adjust binding rules before databinding - events will happen in cascading effect
                MapControl map = Control as MapControl;
                if (map != null)
                {
                    map.BeforeDataBind -= new DataBindEventHandler(this.OnBeforeDataBind);
                }
            }

            base.Dispose(disposing);
        }

        private IComponentChangeService ICC
        {
            get
            {
                // Lazily cached. If the service is unavailable it stays null and is looked up
                // again on the next access.
                if (this._icc == null)
                {
                    _icc = (IComponentChangeService)this.GetService(typeof(IComponentChangeService));
                }

                return _icc;
            }
        }
        #endregion

        #region properties
        // DataSource
        public object DataSource
        {
            get
            {
                return base.ShadowProperties[ "DataSource" ]; 
            }
            set
            {
                // The value shown at design time is kept as a shadow property; the control
                // receives a wrapped source instead.
                base.ShadowProperties[ "DataSource" ] = value; 
                // Update the runtime control DataSource property 
                MapControl map = Control as MapControl;
                if( map != null )
                {
                    // A previous wrapper created here is disposed before it is replaced.
                    BoundDataSource helper = map.DataSource as BoundDataSource;
                    if (helper != null)
                    {
                        helper.Dispose();
                    }

                    object src = null;
                    if (value != null)
                    {
                        // Values this helper accepts pass straight through. Otherwise a DataSet is
                        // wrapped in DataSetSource and any other object in ObjectDataSource.
                        if (!DataBindingHelper.IsBoundDataSource(value))
                        {
                            if (value is DataSet)
                            {
                                src = new DataSetSource(map.Core, (DataSet)value);
                            }
                            else
                            {
                                src = new ObjectDataSource(map.Core, value);
                            }
                        }
                        else
                        {
                            src = value;
                        }
                    }

                    map.DataSource = src;
                    UpdateBindingRules(src);
                }// end of "if( map!=null )"
            }//end of set
        }//end of DataSource
        #endregion

        #region events handling


        // Handle the "Reset" verb.
		private void OnVerbReset(object sender, EventArgs e) 
		{
			// Make sure the control is valid
			if( this.Control != null && this.Control is MapControl ) 
            {
				MapControl map = (MapControl)this.Control; 

				// Reset input values on the map control
                //************************************************************************************
                Reset(map, true, false);
            }
		}
		#endregion

		#region helper methods
		// The method that does the component removed processing.
		// <param name="sender">The component being removed.</param>
		// <param name="e">Arguments of this event.</param>
		// <returns>Nothing.</returns>
		// <remarks>This method ensures DataSource will be null if control is deleted</remarks>
		private void OnComponentRemoved(object sender, ComponentEventArgs e)
		{
			// Clears the data source when its component is deleted from the design surface.
			if (this.DataSource == e.Component)
			{
				this.DataSource = null; 
			}
		}

		// Event handler for "BeforeDataBind" event
		// <param name="sender">Sender of the event.</param>
		// <param name="e">Arguments of this event.</param>
		// <returns>nothing.</returns>
		// <remark>Method will make sure the data tables have enough rows before a control starts binding from data.</remark>
		private void OnBeforeDataBind(object sender, DataBindEventArgs e)
		{
			if( e.DataBinding == null )
            {
                return; 
            }

			MapControl map = sender as MapControl;
			if( map != null )
			{
				// Picks the row count needed by the rule kind: shapes, groups, symbols or paths.
				// Other rule kinds use 0.
				int count = 0;
				if( e.DataBinding is ShapeDataBindingRule )
				{
					count = map.Shapes.Count;
				}
				else if( e.DataBinding is GroupDataBindingRule )
				{
					count = map.Groups.Count;
				}
				else if( e.DataBinding is SymbolDataBindingRule )
				{
					count = map.Symbols.Count;
				}
				else if( e.DataBinding is PathDataBindingRule )
				{
					count = map.Paths.Count;
				}

				object map_DataSource = map.DataSource; 
                DataSetSource helper = map_DataSource as DataSetSource;
				if( helper != null )
				{
					DataTable dt = null;
					// The table is chosen by the rule's DataMember if set, then by the source's
					// drill-down member, and otherwise the first table.
					if( e.DataBinding.DataMember != null && e.DataBinding.DataMember != "" )
					{
						dt = helper.Tables[e.DataBinding.DataMember]; 
					}
					else
					{
                        //check if drillDown is set
                        string drilldown = DataBindingHelper.GetDrillDownMember(map.DataSource);

                        if (drilldown != null && drilldown != "")
                        {
                            dt = helper.Tables[drilldown];
                        }
                        else
                        {
                            dt = helper.Tables[0];
                        }
                        
					}
					if( dt != null )
					{			
						DataBindingHelper.EnsureRowCount(dt, count);
						// Rows added by the padding are accepted so they do not show as pending
						// changes.
						dt.AcceptChanges();
					} // if there is no table the binding will not work anyway - it will be visible to the user
				}
				else 
				{
                    ObjectDataSource helper1 = map_DataSource as ObjectDataSource; 
					if( helper1 != null )
					{
                        DataBindingHelper.EnsureRowCount(helper1, count);
                        helper1.AcceptChanges();
					}
				}
			}
		}// end of OnBeforeDataBind(object, DataBindEventArgs)
        

		// Update list of DataMembers in Binding Rules
		// <param name="src">data source</param>
		// <returns>Returns nothing.</returns>
		private void UpdateBindingRules(object src)
		{
			MapControl map = Control as MapControl; 
			if( map == null )
            {
                return; 
            }

            ///////////////////////
            // check if null val
            ///////////////////////
			if( src == null )
			{
			    // Reset the binding rules
			    foreach( DataBindingRuleBase rule in map.DataBindings )
			    {
			        rule.Reset();
			    }
				return;
			}

			///////////////////////
			// check if is set
			///////////////////////
			StringCollection sc = DataBindingHelper.GetDataMembers(src); 
			foreach( DataBindingRuleBase rule in map.DataBindings )
			{
                // make sure collection contains only valid member names
                rule.UpdateDataMember(sc);
			}

            string selectedMember = DataBindingHelper.GetDrillDownMember(src);

			// StringCollection that holds the field names of a member
			StringCollection sc2=new StringCollection();

			foreach( string member in sc )
			{

				// 0 marks the selected member and 1 marks every other member.
				int nonselectedflag = selectedMember==member?0:0x1;
                // clear the existing column names
                sc2.Clear();
				foreach( DataBindingHelper.MemberColumn col in DataBindingHelper.GetMemberColumns(src, member, String.Empty) )
				{
					sc2.Add( col.Name ); 
				}
				foreach(DataBindingRuleBase rule in map.DataBindings)
				{
					rule.UpdateDataFields(member, nonselectedflag, sc2);
				}
			}
		}

        /// <summary>
        /// load assembly that Resets the control
        /// </summary>
        /// <param name="doMessageBox"> show a message and ask for registry update</param>
        private void MapOPS_LoadDLLReaderClassConstructor(bool doMessageBox)
        {
            // The assembly is loaded once and cached. A failed load leaves the field null, so it
            // is tried again on the next call.
            if (DLLReaderPtr == null)
            {
                string loadLocation = "";
                //in the registry find the location of the assembly
                try
                {                    
                    string keyName = @"SOFTWARE\Dundas\TeldaRa\";
                    RegistryKey mainKey = Registry.LocalMachine.OpenSubKey(keyName);
                    // A missing key makes mainKey null and the call throws; the catch leaves the
                    // assembly unloaded.
                    loadLocation = (string)mainKey.GetValue("ExecutablePath")
                        + "_private/Dundas.Maps.Designer.dll";
                    DLLReaderPtr = System.Reflection.Assembly.LoadFrom(loadLocation);
                }
                catch
                {
                    //ignore
                }
            }
            if (DLLReaderPtr == null)
            {
                if (doMessageBox)
                {
                    if (MessageBox.Show(SR.ExceptionLoadResetAssembly1 +
                        SR.ExceptionLoadResetAssembly2,
                        SR.MessageBoxCaptionError,
                        MessageBoxButtons.YesNo) == DialogResult.No)
                    {
                        try
                        {
                            // set reset to false in registry
                            string keyName = @"SOFTWARE\Dundas\TeldaRa\";
                            RegistryKey mainKey = Registry.LocalMachine.OpenSubKey(keyName);
                            // key not found, try the alternative location
                            if (mainKey == null)
                            {
                                keyName = @"SOFTWARE\Wow6432Node\Dundas\TeldaRa\";
                                mainKey = Registry.LocalMachine.OpenSubKey(keyName); //Win32 on Windows7 64bit 
                            } 
                            if (mainKey != null)
                            {
                                // Reopened writable, because the key found above was opened
                                // read-only.
                                mainKey = Registry.LocalMachine.OpenSubKey(keyName, true);
                                mainKey.SetValue("DesignerReset", 0);
                            }
                        }
                        catch
                        {
                            //ignore any errors here and proceed
                        }
                    }
                }
                else
                {
                    MessageBox.Show(SR.ExceptionLoadResetAssembly, SR.MessageBoxCaptionError);
                }
            }//end of "if (DLLReaderPtr == null)"
        }//end of "private void MapOPS_LoadDLLReaderClassConstructor(bool doMessageBox)"


        /// <summary>
        /// Reset the control using the form of the loaded DLLReaderPtr assembly
        /// </summary>
        /// <param name="control">control to reset</param> 
        /// <param name="showWizard">passed on to the reset form</param>
        /// <param name="askOnFailure">ask for registry update if the assembly cannot be loaded</param>
        private void Reset( object control, bool showWizard, bool askOnFailure)
        {
            MapOPS_LoadDLLReaderClassConstructor(askOnFailure);
            if (DLLReaderPtr != null)
            {
                try
                {
                    Form DLLReaderForm = (Form)DLLReaderPtr.CreateInstance("Dundas.Maps.Designer.DLLReader");
                    // The helper form's ShowDialog(object, bool, IDesignerHost) is found by
                    // reflection. The form itself is shown only when that call returns true.
                    MethodInfo DialogReader = DLLReaderForm.GetType().GetMethod("ShowDialog",
                            new Type[] { typeof(object), typeof(bool), typeof(IDesignerHost) });
                    IDesignerHost idh = this.GetService(typeof(IDesignerHost)) as IDesignerHost;
                    bool ok = (bool)DialogReader.Invoke(DLLReaderForm, new object[] { control, showWizard, idh });
                    if (ok)
                    {
                        DLLReaderForm.ShowDialog(Control);
                    }
                    RaiseComponentChanged(null, null, null); // this is not active in VS 2005
                }
                catch
                {
                }//end of "try"-"catch"
            }
        }

        private void OnComponentChanged(Object sender, ComponentChangedEventArgs e)
        {
            // Only a change to a rule's DataMember refreshes the member and field lists.
            if (e.Component is DataBindingRuleBase && e.Member.Name == "DataMember")
            {
                DataBindingRuleBase rule = (DataBindingRuleBase)e.Component;
                this.UpdateBindingRules(rule.GetDataSource());
            }
        }

        /// <summary>
        /// Get values of specified column in the datatable, no duplicates
        /// </summary>
        /// <param name="data">Data table</param>
        /// <param name="groupField">column name</param>
        /// <returns>Arraylist</returns>
        private ArrayList GetDataTableFieldValues(DataTable data, string groupField)
        {
            ArrayList values = new ArrayList();
            foreach (DataRow row in data.Rows)
            {
                object val = row[groupField];
                // ArrayList.Contains compares with Equals, so boxed values that are equal count
                // once, and the first occurrence sets the order.
                if (!values.Contains(val))
                {
                    values.Add(val);
                }
            }
            return values;
        }


        /// <summary>
        /// Calculates the data for the new map fields
        /// </summary>
        /// <param name="data">DataTable</param>
        /// <param name="groupField">Name of the column used to group the data rows</param>
        /// <param name="fields">Array of the column names of the fields that need to be computed.</param>
        /// <param name="fieldModes">Array of ColumnImportMode values describing how the values for the 
        /// specified fields will be computed. Single value for each column</param>
        private void ComputeGroupData(DataTable data, string groupField, string[] fields, ColumnImportMode[] fieldModes)
        {
            // no group field - nothing to do here
            if (groupField == null || groupField == "")
            {
                return;
            }

            // number of unique row names less the number of rows means that there are duplicates and they needs to be 
            // grouped properly.
            ArrayList groupFieldValues = GetDataTableFieldValues(data, groupField);
            // If every row has a distinct group value, no rows share a group and nothing needs
            // combining. For example, 5 rows with 5 distinct values returns here, while 5 rows
            // with 3 distinct values goes on.
            if (groupFieldValues.Count == data.Rows.Count)
            {
                return; // there are no duplicates 
            }

            // Builds a DataTable.Select filter per distinct value: strings and chars are quoted as
            // '{0}', DateTime as #{0}#, other types bare. For example, group column "Region"
            // holding "O'Hara" gives Region = 'O''Hara'.
            string filterText = groupField + " = ";
            System.Type dataType = data.Columns[groupField].DataType;
            if (dataType == typeof(String) || dataType == typeof(Char))
            {
                filterText += "'{0}'";
            }
            else if (dataType == typeof(DateTime))
            {
                filterText += "#{0}#";
            }
            else
            {
                filterText += "{0}";
            }

            // iterate over the distinct group names in the data table
            foreach (object groupVal in groupFieldValues)
            {
                // Embedded single quotes and number signs are doubled so the value cannot end the
                // quoted or dated literal early in the filter expression.
                string groupValString = Convert.ToString(groupVal, CultureInfo.InvariantCulture);

                // replace all ' (single quotes with two successing ones)
                groupValString = groupValString.Replace("'", "''");

                // replace all # (number signs with two successing ones)
                groupValString = groupValString.Replace("#", "##");

                string filter = String.Format(filterText, groupValString);

                DataRow[] dataRows = data.Select(filter);
                // Only groups of two or more rows are recomputed; a single row already holds its
                // own value.
                if (dataRows.Length > 1)
                {
                    // fieldModes and fields are read by the same index, so both arrays must have
                    // the same length and order.
                    for (int il = 0; il < fieldModes.Length; ++il)
                    {
                        ColumnImportMode fieldMode = fieldModes[il];
                        string field = fields[il];
                        // FirstValue leaves each row as it is; every other mode writes one
                        // aggregate into all rows of the group.
                        if (fieldMode == ColumnImportMode.FirstValue)
                        {
                            continue;
                        }
                        // Average maps to Avg(field) and every other non-FirstValue mode maps to
                        // Sum(field). For example, values 2, 4 and 9 in one group become 5 with
                        // Average and 15 with Sum, written into all three rows.
                        string cexp = fieldMode == ColumnImportMode.Average ? String.Format("Avg({0})", field) : String.Format("Sum({0})", field);
                        object val = data.Compute(cexp, filter);
                        foreach (DataRow row in dataRows)
                        {
                            row[field] = val;
                        }
                    }//end of "for (int il = 0; il < fieldModes.Length; ++il)"
                }//end of "if (dataRows.Length > 1)"
            }
        }
        #endregion

    }//end of "internal class MapDesigner : ControlDesigner"
    #endregion
}//end of "namespace Dundas.Maps.WinControl"
