namespace TeldaFen.Grid
{
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using System.Windows.Forms;

	using Act.Framework;
	using Act.Shared.Diagnostics;
	using Act.Framework.CustomEntities;
	using Act.Framework.Database;

	using TeldaFen.Grid;
	using TeldaFen.Grid.Layout;

	public class CustomTableManager : ACTTableManager
	{
		#region Properties

		/// <summary>
		/// Holds a list of all custom tables in the currently open MetaData
		/// </summary>
		public List<CustomTable> CustomTables { get; private set; }

		#endregion

		#region Methods

		/// <summary>
		/// Loads all tables from the MetaData instance into a list for easy access.
		/// Only the first table that is neither locked nor disabled stays enabled.
		/// </summary>
		private void LoadCustomTables()
		{
			// Rebuilt from scratch on every load, so tables removed from the metadata do not
			// linger.
			CustomTables = new List<CustomTable>();

			CustomEntityDescriptor[] customEntities = MetadataManager.ActFwk.CustomEntities.GetCustomSubEntities();

			for (int x = 0; x < customEntities.Length; x++)
			{
				CustomEntityDescriptor customEntity = customEntities[x];

				CustomTable customTable = new CustomTable(this, customEntity);

				CustomTables.Add(customTable);

				// The list is re-scanned after each add. The first table that is neither locked
				// nor disabled stays enabled and every later one is disabled. The end result is
				// the same as a single pass after the loop.
				bool foundEnabled = false;
				foreach (CustomTable ct in CustomTables)
				{
					if (ct.IsLocked)
						continue;

					if (ct.IsDisabled)
						continue;

					if (!foundEnabled)
						foundEnabled = true;
					else
						ct.IsDisabled = true;
				}
			}
		}

		public CustomTable get_CustomTables(string tableName)
		{
			return get_CustomTable(tableName);
		}

		public CustomTable CustomTable(string tableName)
		{
			return get_CustomTable(tableName);
		}

		public CustomTable GetCustomTable(string tableName)
		{
			return get_CustomTable(tableName);
		}

		/// <summary>
		/// Returns the custom table with the given display name or table name, or null if the name is not found.
		/// </summary>
		/// <param name="tableName"></param>
		/// <returns></returns>
		public CustomTable get_CustomTable(string tableName)
		{
			foreach (CustomTable ct in CustomTables)
			{
				// Matching ignores case and accepts either the display name or the table name,
				// first match wins. tableName must not be null.
				if (ct.DisplayName.ToLower() == tableName.ToLower()
					|| ct.Name.ToLower() == tableName.ToLower())
				{
					return ct;
				}
			}
			return null;
		}

		/// <summary>
		/// Creates a new custom table.
		/// </summary>
		/// <returns></returns>
		public CustomTable CreateNewTable(string tableName, string displayName, ParentEntity parent)
		{
            try
            {
		        // Failures here are logged, not rethrown, so callers must check the returned table
		        // for null.
		        MetadataManager.ActFwk.CustomEntities.CreateCustomSubEntity(tableName, displayName, parent, true);
				MetadataManager.ActFwk.Fields.RefreshSchema(false);
            }
            catch (Exception ex)
            {
                Log.WriteToLog("Unable to create new table", ex, Log.DiagnosticLevel.ErrorLog);
            }

			return get_CustomTable(tableName);
		}

		public void DeleteTable(string tableName)
		{
			// tableName must match a loaded table; a null result would throw on the next line.
			CustomTable tableToDelete = GetCustomTable(tableName);
			if (tableToDelete.Relationships != null && tableToDelete.Relationships.Count > 0)
			{
				// The count is fixed up front and item 0 is read each pass, so the loop runs once
				// per relationship present at the start.
				int lastRelationship = tableToDelete.Relationships.Count - 1;
				for (int i = 0; i <= lastRelationship; i++)
				{
					Relationship relationship = tableToDelete.Relationships[0];
					int lastCalculation = MetadataManager.Calculations.Count - 1;
					for (int j = lastCalculation; j >= 0; j--)
					{
						Calculation calculation = MetadataManager.Calculations[j];
						// Null names compare as empty, so two unnamed relationships are treated as
						// the same one.
						if ((calculation.Relationship.RelationshipName ?? "") == (relationship.RelationshipName ?? ""))
						{
							MetadataManager.DeleteCalculation(calculation);
						}
					}
					MetadataManager.DeleteRelationship(relationship);
				}
			}
			if (tableToDelete.Screens != null && tableToDelete.Screens.Count > 0)
			{
				foreach (Layout.Screen screen in tableToDelete.Screens)
				{
					MetadataManager.LayoutManager.RemoveScreen(screen);
				}
			}
			CustomEntityDescriptor ced = GetCustomEntityDescriptor(tableName);
			try
			{
				//Remove table from metadata
				MetadataManager.ActFwk.CustomEntities.DeleteCustomEntity(ced);
			}
			catch (Exception ex)
			{
				// A delete that fails inside this trigger is retried with the trigger swapped to
				// the fixed version, then restored. Each step has its own try so the restore still
				// runs.
				if (ex.Message.Contains("ACT2_System_AutoLog"))
				{
					ACTFixes fixes = new ACTFixes();
					try
					{
						if (!fixes.SetFixedTBL_SysTable_TRD1Trigger(MetadataManager.ActFwk))
						{
							Log.WriteToLog("Unable to set trigger to fixed", ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
					catch (Exception)
					{
						// If this fails, we'll just delete the table anyway
						Log.WriteToLog("Unable to set trigger to fixed", ex, Log.DiagnosticLevel.ErrorLog);
					}
					try
					{
						MetadataManager.ActFwk.CustomEntities.DeleteCustomEntity(ced);
					}
					catch (Exception)
					{
						Log.WriteToLog("Unable to delete table", ex, Log.DiagnosticLevel.ErrorLog);
					}
					try
					{
						//Put things back the way they were...
						if (!fixes.SetOriginalTBL_SysTable_TRD1Trigger(MetadataManager.ActFwk))
						{
							Log.WriteToLog("Unable to revert trigger to original", ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
					catch (Exception)
					{
						Log.WriteToLog("Unable to revert trigger to original", ex, Log.DiagnosticLevel.ErrorLog);
					}
					fixes.RebuildOLEDBObjects(MetadataManager.ActFwk);
				}
				else
				{
					//If it's a different error let's log it...
					Log.WriteToLog("Unable to delete table", ex, Log.DiagnosticLevel.ErrorLog);
					MessageBox.Show("There has been a problem deleting the table, please review the Log file");
				}
			}
			finally
			{
				// Runs even when the delete failed, so the table leaves the list anyway.
				// List.Remove ignores a null lookup.
				CustomTables.Remove(get_CustomTable(tableName));
			}
		}

		/// <summary>
		/// Method to get a particular CustomEntityDescriptor based on TableName
		/// </summary>
		/// <param name="tableName"></param>
		/// <returns></returns>
		public CustomEntityDescriptor GetCustomEntityDescriptor(string tableName)
		{
			// Returns null when no framework is open or the name is null or empty.
			if (MetadataManager.ActFwk != null && !string.IsNullOrEmpty(tableName))
			{
				return MetadataManager.ActFwk.CustomEntities.GetCustomEntityDescriptor(tableName);
			}
		
			return null;
		}

		/// <summary>
		/// Get the custom entity manager form the metadata.
		/// </summary>
		/// <param name="ced"></param>
		/// <returns></returns>
		public CustomEntityManager<CustomSubEntity> GetCustomEntityManager(CustomEntityDescriptor ced)
		{
			CustomEntityManager<CustomSubEntity> cem = null;
			if (ced != null)
			{
				// Any lookup failure yields null instead of an exception.
				try
				{
					cem = MetadataManager.ActFwk.CustomEntities.GetSubEntityManager<CustomSubEntity>(ced);
				}
				catch (Exception)
				{
					cem = null;
				}
			}
			else
			{
				return null;
			}

			return cem;

		}
		#endregion
	}
}
