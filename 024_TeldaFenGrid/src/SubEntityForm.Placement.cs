using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Printing;
using System.Web;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.Linq;
using Microsoft.Data.ConnectionUI;
using Microsoft.Practices.Composite.Events;
using Microsoft.CSharp;
using DevComponents.DotNetBar.Keyboard;
using TeldaFen.Entity;
using TeldaFen.Products;
using TeldaFen.Data;
using TeldaFen.Licensing;
using TeldaFen.Client.Infragistics;
using TeldaFen.Grid.Layout;
using act.workspace;
using Act.UI;

namespace TeldaFen.Grid
{
	public partial class SubEntityForm : BaseDialog
	{
		#region Methods

		/// <summary>
		/// Adds a relationship grid to the screen. When no position is passed the first free cell is used,
		/// otherwise the grid is moved to the passed position and swapped with the control already there
		/// </summary>
		/// <param name="relationship"></param>
		/// <param name="row"></param>
		/// <param name="column"></param>
		/// <remarks></remarks>
		[MethodImpl( MethodImplOptions.NoInlining )]
		public void AddGridToScreen( Relationship relationship, int row, int column )
		{
			int relationshipCol;
			int lastRow;
			int maxLastCol;
			int lastCol;
			bool ControlAdded;

			// Automatic placement runs only when both values are -1; if just one is -1, the
			// explicit branch below is taken with that value.
			if( row == -1 && column == -1 )
			{
				ControlAdded = false;
				lastRow = this.Table.RowCount - 1;

				// Search the first columns for a free cell
				for( int rRow = 1; rRow <= lastRow; rRow++ )
				{
					// The first pass stays within the first two columns and never passes the last
					// one. For example, with 4 columns it tries columns 0 and 1, and with 1 column
					// it tries only column 0.
					maxLastCol = Math.Min( 1, this.Table.ColumnCount - 1 );
					for( relationshipCol = 0; relationshipCol <= maxLastCol; relationshipCol++ )
					{
						if( this.Table.GetControlFromPosition( relationshipCol, rRow ) == null )
						{
							LogMessage( string.Concat( new string[] { "Relationship ", relationship.Name, " placed at row ", rRow.ToString(), ", column ", relationshipCol.ToString() } ), Log.DiagnosticLevel.InfoLog );
							this.Screen.AddControl( new ControlItem( relationship, new TableLayoutPosition( rRow, relationshipCol, 1, 2 ), this.Screen ) );
							ControlAdded = true;
							break;
						}
					}

					if( ControlAdded )
					{
						break;
					}
				}

				// Then search all the columns for a free cell
				if( !ControlAdded )
				{
					lastRow = this.Table.RowCount - 1;
					for( int nRow = 1; nRow <= lastRow; nRow++ )
					{
						lastCol = this.Table.ColumnCount - 1;
						for( int nCol = 0; nCol <= lastCol; nCol++ )
						{
							if( this.Table.GetControlFromPosition( nCol, nRow ) == null )
							{
								LogMessage( string.Concat( new string[] { "Relationship ", relationship.Name, " placed at row ", nRow.ToString(), ", column ", nCol.ToString() } ), Log.DiagnosticLevel.InfoLog );
								this.Screen.AddControl( new ControlItem( relationship, new TableLayoutPosition( nRow, nCol, 1, 2 ), this.Screen ) );
								ControlAdded = true;
								break;
							}
						}

						if( ControlAdded )
						{
							break;
						}
					}
				}

				// No free cell was available
				if( !ControlAdded )
				{
					// This is reached only when every cell from row 1 down is occupied, and
					// nothing is added to the screen.
					MessageBox.Show( lang.F_lang_69300, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information );
				}
				return;
			}

			try
			{
				int oldColumn = -1;
				int oldRow = -1;
				ACTFieldControl movedControl = null;
				ACTFieldControl targetControl;

				// if the relationship is already on the screen take it out of its current cell
				if( this.Screen.ContainsRelationship( relationship ) )
				{
					foreach( ControlItem controlItem in this.Screen.Controls )
					{
						if( controlItem.Relationship != relationship )
						{
							continue;
						}

						oldColumn = ( ( TableLayoutPosition )controlItem.Position ).Column;
						oldRow = ( ( TableLayoutPosition )controlItem.Position ).Row;

						// already in the requested cell
						if( oldColumn == column && oldRow == row )
						{
							// The item is already in the requested cell, so nothing is removed,
							// swapped or re-measured.
							return;
						}

						// Removing the control frees its old cell, so the swap below can put the
						// displaced control there without the two sharing a cell.
						movedControl = ( ACTFieldControl )this.Table.GetControlFromPosition( oldColumn, oldRow );
						this.Table.Controls.Remove( movedControl );
						break;
					}
				}

				targetControl = ( ACTFieldControl )this.Table.GetControlFromPosition( column, row );
				if( targetControl != null )
				{
					if( movedControl != null )
					{
						// swap the two controls
						( ( TableLayoutPosition )targetControl.ControlItem.Position ).Row = oldRow;
						( ( TableLayoutPosition )targetControl.ControlItem.Position ).Column = oldColumn;
						( ( TableLayoutPosition )movedControl.ControlItem.Position ).Row = row;
						( ( TableLayoutPosition )movedControl.ControlItem.Position ).Column = column;
						// Both stored positions were rewritten first, so each ControlItem's
						// Position agrees with the cell its control is added to here.
						this.Table.Controls.Add( targetControl, oldColumn, oldRow );
						this.Table.Controls.Add( movedControl, column, row );
					}
					else
					{
						this.Screen.AddControl( new ControlItem( relationship, new TableLayoutPosition( row, column, 1, 1 ), this.Screen ) );
					}

					this.Table.Invalidate( true );
					// oldColumn stays -1 when the item was not already on the screen, and
					// UpdateLabelWidths ignores negative columns, so only the target column is
					// recalculated then.
					UpdateLabelWidths( oldColumn );
					UpdateLabelWidths( column );
				}
				else if( movedControl != null )
				{
					( ( TableLayoutPosition )movedControl.ControlItem.Position ).Row = row;
					( ( TableLayoutPosition )movedControl.ControlItem.Position ).Column = column;
					this.Table.Controls.Add( movedControl, column, row );
				}
				else
				{
					this.Screen.AddControl( new ControlItem( relationship, new TableLayoutPosition( row, column, 1, 1 ), this.Screen ) );
				}
			}
			catch( Exception ex )
			{
				// Exceptions are logged and not rethrown, so the caller gets no sign that the move
				// failed.
				LogException( "", ex, Log.DiagnosticLevel.ErrorLog );
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public void AddFieldToScreen( FieldClass fieldClass )
		{
			// Always insert into first free square
			AddFieldToScreen( fieldClass, -1, -1 );
		}

		/// <summary>
		/// Adds a field to the screen. When no position is passed the first free cell is used,
		/// otherwise the field is moved to the passed position and swapped with the control already there
		/// </summary>
		/// <param name="fieldClass"></param>
		/// <param name="row"></param>
		/// <param name="column"></param>
		/// <remarks></remarks>
		[MethodImpl( MethodImplOptions.NoInlining )]
		private void AddFieldToScreen( FieldClass fieldClass, int row, int column )
		{
			int lastCol;
			int lastRow;
			int maxLastCol;
			bool ControlAdded;

			// Automatic placement runs only when both values are -1; if just one is -1, the
			// explicit branch below is taken with that value.
			if( row == -1 && column == -1 )
			{
				ControlAdded = false;
				lastRow = this.Table.RowCount - 1;

				// Search the first columns for a free cell
				for( int nRow = 1; nRow <= lastRow; nRow++ )
				{
					maxLastCol = Math.Min( 1, this.Table.ColumnCount - 1 );
					for( int nCol = 0; nCol <= maxLastCol; nCol++ )
					{
						if( this.Table.GetControlFromPosition( nCol, nRow ) == null )
						{
							LogMessage( string.Concat( new string[] { "Field ", fieldClass.Name, " placed at row ", nRow.ToString(), ", column ", nCol.ToString() } ), Log.DiagnosticLevel.InfoLog );
							this.Screen.AddControl( new ControlItem( fieldClass, new TableLayoutPosition( nRow, nCol, 1, 1 ), this.Screen ) );
							ControlAdded = true;
							break;
						}
					}

					if( ControlAdded )
					{
						break;
					}
				}

				// Then search all the columns for a free cell
				if( !ControlAdded )
				{
					lastRow = this.Table.RowCount - 1;
					for( int nRow1 = 1; nRow1 <= lastRow; nRow1++ )
					{
						lastCol = this.Table.ColumnCount - 1;
						for( int nCol1 = 0; nCol1 <= lastCol; nCol1++ )
						{
							if( this.Table.GetControlFromPosition( nCol1, nRow1 ) == null )
							{
								LogMessage( string.Concat( new string[] { "Field ", fieldClass.Name, " placed at row ", nRow1.ToString(), ", column ", nCol1.ToString() } ), Log.DiagnosticLevel.InfoLog );
								this.Screen.AddControl( new ControlItem( fieldClass, new TableLayoutPosition( nRow1, nCol1, 1, 1 ), this.Screen ) );
								ControlAdded = true;
								break;
							}
						}

						if( ControlAdded )
						{
							break;
						}
					}
				}

				// No free cell was available
				if( !ControlAdded )
				{
					MessageBox.Show( lang.F_lang_69300, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information );
				}
				return;
			}

			try
			{
				int oldColumn = -1;
				int oldRow = -1;
				ACTFieldControl movedControl = null;
				ACTFieldControl targetControl;

				// if the field is already on the screen take it out of its current cell
				if( this.Screen.ContainsField( fieldClass ) )
				{
					foreach( ControlItem controlItem in this.Screen.Controls )
					{
						if( controlItem.FieldClass != fieldClass )
						{
							continue;
						}

						oldColumn = ( ( TableLayoutPosition )controlItem.Position ).Column;
						oldRow = ( ( TableLayoutPosition )controlItem.Position ).Row;

						// already in the requested cell
						if( oldColumn == column && oldRow == row )
						{
							return;
						}

						// Removing the control frees its old cell, so the swap below can put the
						// displaced control there without the two sharing a cell.
						movedControl = ( ACTFieldControl )this.Table.GetControlFromPosition( oldColumn, oldRow );
						this.Table.Controls.Remove( movedControl );
						break;
					}
				}

				targetControl = ( ACTFieldControl )this.Table.GetControlFromPosition( column, row );
				if( targetControl != null )
				{
					if( movedControl != null )
					{
						// swap the two controls
						( ( TableLayoutPosition )targetControl.ControlItem.Position ).Row = oldRow;
						( ( TableLayoutPosition )targetControl.ControlItem.Position ).Column = oldColumn;
						( ( TableLayoutPosition )movedControl.ControlItem.Position ).Row = row;
						( ( TableLayoutPosition )movedControl.ControlItem.Position ).Column = column;
						this.Table.Controls.Add( targetControl, oldColumn, oldRow );
						this.Table.Controls.Add( movedControl, column, row );
					}
					else
					{
						this.Screen.AddControl( new ControlItem( fieldClass, new TableLayoutPosition( row, column, 1, 1 ), this.Screen ) );
					}

					this.Table.Invalidate( true );
					// oldColumn stays -1 for a field that was not already on the screen, and
					// negative columns are ignored, so only the target column is recalculated
					// then.
					UpdateLabelWidths( oldColumn );
					UpdateLabelWidths( column );
				}
				else if( movedControl != null )
				{
					( ( TableLayoutPosition )movedControl.ControlItem.Position ).Row = row;
					( ( TableLayoutPosition )movedControl.ControlItem.Position ).Column = column;
					this.Table.Controls.Add( movedControl, column, row );
				}
				else
				{
					this.Screen.AddControl( new ControlItem( fieldClass, new TableLayoutPosition( row, column, 1, 1 ), this.Screen ) );
				}
			}
			catch( Exception ex )
			{
				LogException( "", ex, Log.DiagnosticLevel.ErrorLog );
			}
		}

		/// <summary>
		/// Makes all the field labels in the passed column the same width
		/// </summary>
		/// <param name="column"></param>
		/// <remarks></remarks>
		[MethodImpl( MethodImplOptions.NoInlining )]
		public void UpdateLabelWidths( int column )
		{
			SizeF textSize;
			try
			{
				if( column >= 0 )
				{
					// After the control has been created get the
					// associated labels width so we can make all the labels
					// the same width

					Graphics g = null;
					// A disposed form cannot create a Graphics. If creation fails for any reason,
					// g stays null and no label in the column is changed.
					if( !this.IsDisposed )
					{
						try
						{
							g = this.CreateGraphics();
						}
						catch( Exception )
						{
						}
					}

					if( g != null )
					{
						int maxWidth = 0;
						for( int nRow = 0, loopTo = this.Table.RowCount - 1; nRow <= loopTo; nRow++ )
						{
							object c = this.Table.GetControlFromPosition( column, nRow );
							// The exact type check leaves out subclasses of ACTFieldControl as
							// well as other controls.
							if( c != null && c.GetType() == typeof( ACTFieldControl ) )
							{
								ACTFieldControl fieldControl = ( ACTFieldControl )this.Table.GetControlFromPosition( column, nRow );
								try
								{
									// Calculate the string length
									if( fieldControl != null && !fieldControl.IsDisposed )
									{
										// Only visible labels of field items whose own position is
										// in this column count toward the width. Relationship
										// items are not measured here.
										if( !fieldControl.ControlItem.IsRelationship && ( ( TableLayoutPosition )fieldControl.ControlItem.Position ).Column == column && fieldControl.LabelVisible )
										{
											textSize = g.MeasureString( fieldControl.LabelText, fieldControl.LabelFont );

											if( textSize.Width > maxWidth )
											{
												textSize = this.CreateGraphics().MeasureString( fieldControl.LabelText, fieldControl.LabelFont );
												// The width is rounded up to whole pixels. For
												// example, a label measuring 57.3 gives a maxWidth
												// of 58, so each label gets 60 below.
												maxWidth = ( int )Math.Ceiling( textSize.Width );
											}
										}
									}
								}
								catch( Exception )
								{
								}
							}
						}

						for( int nRow = 0, loopTo1 = this.Table.RowCount - 1; nRow <= loopTo1; nRow++ )
						{
							object c = this.Table.GetControlFromPosition( column, nRow );
							if( c != null && c.GetType() == typeof( ACTFieldControl ) )
							{
								ACTFieldControl fieldControl = ( ACTFieldControl )this.Table.GetControlFromPosition( column, nRow );
								if( fieldControl != null )
								{
									if( !fieldControl.IsDisposed )
									{
										// This pass does not test IsRelationship, so relationship
										// controls in the column with visible labels also get the
										// common width.
										if( ( ( TableLayoutPosition )fieldControl.ControlItem.Position ).Column == column && fieldControl.LabelVisible )
										{
											fieldControl.LabelWidth = maxWidth + 2;
										}
									}
								}
							}
						}
					}
				}
			}
			catch( Exception ex )
			{
				LogException( lang.F_lang_80700 , ex, Log.DiagnosticLevel.ErrorLog );
			}
		}

		/// <summary>
		/// Disposes all the controls in the table and the table itself
		/// </summary>
		/// <remarks></remarks>
		[MethodImpl( MethodImplOptions.NoInlining )]
		private void DeleteTable()
		{
			IEnumerator controlItem;

			// Layout stays suspended while every child is disposed, so the table does not re-lay
			// out after each removal.
			this.Table.SuspendLayout();
			// The Screen handlers are detached first so that tearing the table down is not handled
			// as a user edit.
			this.Screen.ControlAdded -= Screen_ControlAdded;
			this.Screen.ControlRemoved -= Screen_ControlRemoved;

			// work on a copy as disposing a control removes it from the table
			controlItem = new ArrayList( this.Table.Controls ).GetEnumerator();
			try
			{
				while( controlItem.MoveNext() )
				{
					object c = controlItem.Current;
					try
					{
						if( c.GetType() == typeof( ACTFieldControl ) )
						{
							ACTFieldControl fieldControl = ( ACTFieldControl )c;
							TableLayoutPosition position = ( TableLayoutPosition )fieldControl.ControlItem.Position;

							// remove the event handlers first
							position.RowSpanChanged -= ControlItem_RowSpanChanged;
							position.ColumnSpanChanged -= ControlItem_ColumnSpanChanged;
							fieldControl.MouseDown -= ScreenControl_MouseDown;
							fieldControl.MouseMove -= ScreenControl_MouseMoved;
							fieldControl.FieldChanged -= FieldControl_FieldChanged;

							// Handlers are detached before Dispose so the position objects, which
							// outlive the control, no longer reference it.
							fieldControl.SetControlPosition();
							fieldControl.Dispose();
						}
					}
					catch( Exception ex )
					{
						LogException( lang.F_lang_80760 , ex, Log.DiagnosticLevel.ErrorLog );
					}
				}
			}
			finally
			{
				if( controlItem is IDisposable ) ( ( IDisposable )controlItem ).Dispose();
			}

			// Children that are not ACTFieldControl are not disposed by the loop. They are only
			// removed here.
			this.Table.Controls.Clear();
			this.Table.ResumeLayout();
			this.Table.Dispose();
			// Table is null after this, so it must be rebuilt before any method that reads it is
			// called again.
			this.Table = null;
			GC.Collect();
		}

		/// <summary>
		/// Sets the tab order of the controls in the table
		/// </summary>
		/// <remarks></remarks>
		[MethodImpl( MethodImplOptions.NoInlining )]
		private void SetTabOrder()
		{
			int tabIndex = 0;
			ArrayList orderedControls = new ArrayList();
			Control screenControl;

			int col, row;
			if( this.Screen.TabOrderDirection == TabOrderDirection.Horizontal )
			{
				// across the columns of each row first
				for( row = 0; row <= this.Table.RowCount; row++ )
				{
					for( col = 0; col <= this.Table.ColumnCount; col++ )
					{
						screenControl = this.Table.GetControlFromPosition( col, row );
						// A control that spans several cells is met more than once. It keeps the
						// index of the first cell reached, so indices run from 0 with no gaps.
						if( screenControl != null && !orderedControls.Contains( screenControl ) )
						{
							screenControl.TabIndex = tabIndex;
							orderedControls.Add( screenControl );
							tabIndex++;
						}
					}
				}
			}
			else
			{
				// down the rows of each column first
				for( col = 0; col <= this.Table.ColumnCount; col++ )
				{
					for( row = 0; row <= this.Table.RowCount; row++ )
					{
						screenControl = this.Table.GetControlFromPosition( col, row );
						if( screenControl != null && !orderedControls.Contains( screenControl ) )
						{
							screenControl.TabIndex = tabIndex;
							orderedControls.Add( screenControl );
							tabIndex++;
						}
					}
				}
			}
		}

		/// <summary>
		/// Returns the row of the passed control in the table
		/// </summary>
		/// <param name="control"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		[MethodImpl( MethodImplOptions.NoInlining )]
		private int GetControlRow( Control control )
		{
			int nCol, nRow, lastCol, lastRow;
			lastCol = this.Table.ColumnCount;
			for( nCol = 0; nCol <= lastCol; nCol++ )
			{
				lastRow = this.Table.RowCount;
				for( nRow = 0; nRow <= lastRow; nRow++ )
				{
					// The search runs down each column in turn, so the row returned is the first
					// match found in the leftmost column.
					if( this.Table.GetControlFromPosition( nCol, nRow ) == control )
					{
						return nRow;
					}
				}
			}

			// A control that is not in the table also gives 0, the same result as a control in row
			// 0.
			return 0;
		}

		#endregion
	}
}
