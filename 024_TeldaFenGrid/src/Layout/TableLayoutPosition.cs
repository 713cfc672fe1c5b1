/*
 * Holds a control's table cell (row, column and spans) and reads and writes it as a
 * TableLayoutPosition XML element. Row and Column defer to the parent's field control whenever it
 * reports a value other than -1. Span setters ignore unchanged or non-positive values and raise a
 * change event after storing. Serialize writes the effective values, so a field control's row or
 * column is what gets saved.
 */
using System.Xml;

namespace TeldaFen.Grid.Layout;

public partial class TableLayoutPosition : LayoutPosition
{
	private int _Row;

	private int _Column;

	private int _RowSpan;

	private int _ColumnSpan;

	public event RowSpanChangedEventHandler RowSpanChanged;

	public event ColumnSpanChangedEventHandler ColumnSpanChanged;

	public int Row
	{
		get
		{
			// Assumes ParentControl is a ControlItem with an ACTFieldControl; -1 means no
			// position, so _Row is used. E.g. field Row 3 returns 3 whatever _Row holds.
			if (ParentControl != null && ((ControlItem)ParentControl).FieldControl != null)
			{
				int num = ((ACTFieldControl)((ControlItem)ParentControl).FieldControl).Row;
				if (num != -1)
				{
					return num;
				}
			}
			return _Row;
		}
		set
		{
			// Compares with the effective Row, so if the field control reports 2, setting 2 is
			// skipped even when _Row differs; negatives are dropped and no event fires.
			if ((!(Row == value)) & (value >= 0))
			{
				_Row = value;
			}
		}
	}

	public int Column
	{
		get
		{
			if (ParentControl != null && ((ControlItem)ParentControl).FieldControl != null)
			{
				int num = ((ACTFieldControl)((ControlItem)ParentControl).FieldControl).Column;
				if (num != -1)
				{
					return num;
				}
			}
			return _Column;
		}
		set
		{
			// Same rule as Row: effective Column compared, negatives ignored, no event.
			if (Column != value && value >= 0)
			{
				_Column = value;
			}
		}
	}

	public int RowSpan
	{
		get
		{
			return _RowSpan;
		}
		set
		{
			if (_RowSpan == value)
			{
				return;
			}
			// Spans must be at least 1; zero or less keeps the old span.
			if (value <= 0)
			{
				return;
			}
			int oldValue = _RowSpan;
			_RowSpan = value;
			// Handler copied to a local so an unsubscribe after the null check cannot null it.
			RowSpanChangedEventHandler rowSpanChangedEventHandler = RowSpanChanged;
			if (rowSpanChangedEventHandler != null)
			{
				// Sender is ParentControl, not this position; args carry e.g. 1 and 3.
				rowSpanChangedEventHandler(ParentControl, new LayoutPositionChangedEventArgs(oldValue, value));
			}
		}
	}

	public int ColumnSpan
	{
		get
		{
			return _ColumnSpan;
		}
		set
		{
			if (_ColumnSpan == value)
			{
				return;
			}
			if (value <= 0)
			{
				return;
			}
			int oldValue = _ColumnSpan;
			_ColumnSpan = value;
			ColumnSpanChangedEventHandler columnSpanChangedEventHandler = ColumnSpanChanged;
			if (columnSpanChangedEventHandler != null)
			{
				columnSpanChangedEventHandler(ParentControl, new LayoutPositionChangedEventArgs(oldValue, value));
			}
		}
	}

	public override void Serialize(XmlWriter writer)
	{
		writer.WriteStartElement("TableLayoutPosition");
		writer.WriteAttributeString("Row", Row.ToString());
		writer.WriteAttributeString("Column", Column.ToString());
		writer.WriteAttributeString("RowSpan", RowSpan.ToString());
		writer.WriteAttributeString("ColumnSpan", ColumnSpan.ToString());
		writer.WriteEndElement();
	}

	public override void Deserialize(XmlReader reader)
	{
		// Other elements leave everything unchanged. Values pass through the setters, so negatives
		// or spans below 1 keep current values, and new spans raise events.
		if (reader.LocalName == "TableLayoutPosition")
		{
			Row = Parser.GetIntValue(reader["Row"]);
			Column = Parser.GetIntValue(reader["Column"]);
			RowSpan = Parser.GetIntValue(reader["RowSpan"]);
			ColumnSpan = Parser.GetIntValue(reader["ColumnSpan"]);
		}
	}
}
