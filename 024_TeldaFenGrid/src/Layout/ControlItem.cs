/*
 * Holds the settings of one element on a layout screen (a field, a relationship, a picture or a
 * static label) and copies each visual setting onto an attached ACTFieldControl when one is
 * present. Each kind-specific constructor links the item to its LayoutPosition through
 * SetControlItem, stores the screen and applies default sizes and colors. Property setters always
 * store the value and push it to the control only if FieldControl is set. Serialize writes a
 * ControlItem element with attributes and optional Picture and LayoutPosition children.
 * Deserialize reads that element back and resolves names through Screen, so Screen must already be
 * set.
 */
using System;
using System.Drawing;
using System.IO;
using System.Xml;
using System.Drawing.Imaging;

using Act.Framework;
using Act.Data;
using Act.UI;
using Act.UI.Core;
using Log = Act.Framework.Log;

namespace TeldaFen.Grid.Layout
{
	public class ControlItem
	{
		private FieldClass fcField;
		private Relationship rsRelationship;
		private LayoutPosition posLayout;
		private ACTFieldControl fcFieldControl;
		private Screen scScreen;
		private string sLabelText;
		private Font fLabelFont;
		private int iFieldControlWidth;
		private int iFieldControlHeight;
		/// <summary>
		/// Default colors; Serialize writes each as its signed ARGB integer, e.g. Color.Transparent
		/// (alpha 0, white) becomes 16777215.
		/// </summary>
		private Color cLabelForeColor = SystemColors.ControlText;
		private Color cFieldBackColor = SystemColors.Window;
		private Color cFieldTextColor = SystemColors.ControlText;
		private Color cFieldBackgroundColor = Color.Transparent;
		private bool blIsPicture;
		private bool blIsLabel;
		private Image iPicture;

		public FieldClass Field
		{
			get	{ return fcField; }
			set	{ fcField = value; }
		}
		public Relationship Relationship
		{
			get	{ return rsRelationship;}
		}
		public LayoutPosition LayoutPosition
		{
			get	{ return posLayout; }
		}
		public string LabelText
		{
			// The label falls back in order: explicit text, then the field's display name, then
			// the relationship name, then "". Serialize writes this resolved value, so after a
			// round trip the fallback is stored as explicit text.
			get
			{
				if (!string.IsNullOrEmpty(sLabelText))
				{
					return sLabelText;
				}

				if (Field != null)
				{
					return Field.DisplayName;
				}

				if (Relationship != null)
				{
					return Relationship.RelationshipName;
				}
				else
				{
					return "";
				}
			}
			set
			{
				// Null and "" count as equal, so setting null on an empty label does nothing.
				string labelText = sLabelText;

				if (labelText == null)
				{
					labelText = "";
				}

				if (labelText == (value ?? ""))
				{
					return;
				}

				sLabelText = value;

				// With a control attached, the control's grandparent is cast to SubEntityForm to
				// recompute label widths for the item's column. This needs LayoutPosition to be a
				// TableLayoutPosition, or the cast throws.
				if (FieldControl != null)
				{
					FieldControl.LabelText = value;
					((SubEntityForm)this.FieldControl.Parent.Parent).UpdateLabelWidths(((TableLayoutPosition)this.LayoutPosition).Column);
				}
			}
		}
		public Font LabelFont
		{
			get	{	return fLabelFont;	}
			set
			{
				fLabelFont = value;

				if (FieldControl != null)
					FieldControl.LabelFont =
						value;
			}
		}
		public Image Picture
		{
			get	{ return iPicture; }
			set
			{
				iPicture = value;
				if (FieldControl != null)
					FieldControl.Image = value;
			}
		}
		public ACTFieldControl FieldControl
		{
			get	{ return fcFieldControl; }
			// Only width and height are applied to a newly assigned control. Colors, font, label
			// and picture reach a control only through their own setters.
			set
			{
				fcFieldControl = value;

				if (value != null)
				{
					value.InputControl.Width = FieldControlWidth;
					value.InputControl.Height = FieldControlHeight;
				}
			}
		}
		public int FieldControlWidth
		{
			get
			{
				// Zero means unset. The getter then stores the default, so it is also what
				// Serialize writes.
				if (iFieldControlWidth == 0)
				{
					iFieldControlWidth = Constants.DEFAULTFIELDCONTROLWIDTH;
				}

				return iFieldControlWidth;
			}
			set
			{
				iFieldControlWidth = value;

				if (FieldControl != null)
				{
					FieldControl.InputControl.Width = value;
				}
			}
		}
		public int FieldControlHeight
		{
			get
			{
				if (iFieldControlHeight == 0)
				{
					iFieldControlHeight = Constants.DEFAULTFIELDCONTROLHEIGHT;
				}

				return iFieldControlHeight;
			}
			set
			{
				// Non-positive heights become the default. Memo fields (by ACTFieldType) and
				// labels ignore any height below the default instead of clamping it. Other plain
				// fields ignore every height, and only relationship and picture items accept any
				// value. Field, relationship, IsPicture and IsLabel must be set before this setter
				// runs.
				if (value <= 0)
				{
					value = Constants.DEFAULTFIELDCONTROLHEIGHT;
				}

				if ((Field != null && Field.ACTFieldType == FieldDataTypes.Memo) || IsLabel)
				{
					if (value < Constants.DEFAULTFIELDCONTROLHEIGHT)
					{
						return;
					}
				}
				else
				{
					if (Relationship == null && !IsPicture)
					{
						return;
					}
				}

				iFieldControlHeight = value;

				if (FieldControl != null)
				{
					FieldControl.InputControl.Height = value;
				}
			}
		}
		public Color LabelTextColor
		{
			get	{ return cLabelForeColor; }
			set
			{
				cLabelForeColor = value;

				if (FieldControl != null)
				{
					FieldControl.LabelTextColor = value;
				}
			}
		}
		public Color FieldBackColor
		{
			get	{ return cFieldBackColor; }
			set
			{
				cFieldBackColor = value;

				if (FieldControl != null)
				{
					FieldControl.InputControl.BackColor = value;
				}
			}
		}
		public Color FieldTextColor
		{
			get	{ return cFieldTextColor; }
			set
			{
				cFieldTextColor = value;

				if (FieldControl != null)
				{
					FieldControl.InputControl.ForeColor = value;
				}
			}
		}
		public Color FieldBackgroundColor
		{
			get	{ return cFieldBackgroundColor; }
			set
			{
				cFieldBackgroundColor = value;
				if (FieldControl != null)
				{
					FieldControl.BackColor = value;
				}
			}
		}
		public Screen Screen
		{
			get	{ return scScreen; }
		}
		public bool IsPicture
		{
			get	{return blIsPicture;}
			set	{blIsPicture = value;}
		}
		public bool IsLabel
		{
			get	{return blIsLabel;}
			set	{blIsLabel = value;}
		}

		/// <summary>
		/// Leaves every other member unset, so Deserialize can fill it in, since Deserialize needs
		/// only Screen.
		/// </summary>
		public ControlItem(Screen c)
		{
			scScreen = c;
		}

		public ControlItem(FieldClass c, LayoutPosition e, Screen f)
		{
			// Field is assigned before the size setters so the memo check in the height setter can
			// see it.
			Field = c;
			posLayout = e;

			if (this.LayoutPosition != null)
			{
				e.SetControlItem(this);
			}

			scScreen = f;

			// A memo field gets twice the default width and the default height plus 28, and spans
			// two table columns.
			if (c.IsMemoField)
			{
				FieldControlWidth = Constants.DEFAULTFIELDCONTROLWIDTH * 2;
				FieldControlHeight = 28 + Constants.DEFAULTFIELDCONTROLHEIGHT;
				if (e != null)
				{
					((TableLayoutPosition)e).ColumnSpan = 2;
				}
			}
			else if (c.IsBooleanField)
			{
				FieldBackColor = Color.Transparent;
			}
			else
			{
				// Lookup and entity-reference fields are shown in blue text.
				if (c.IsLookupField ||
					c.IsContactField ||
					c.IsCompanyField ||
					c.IsGroupField ||
					c.IsOpportunityField)
				{
					FieldTextColor = Color.Blue;
				}
			}
		}

		public ControlItem(Relationship c, LayoutPosition e, Screen f)
		{
			rsRelationship = c;
			posLayout = e;

			if (this.LayoutPosition != null)
			{
				e.SetControlItem(this);
			}

			scScreen = f;

			// A relationship gets a fixed width of 400 and the default height plus 140; the height
			// is accepted because rsRelationship is already set.
			FieldControlWidth = 400;
			FieldControlHeight = 140 + Constants.DEFAULTFIELDCONTROLHEIGHT;
			FieldBackColor = Color.Transparent;
		}

		public ControlItem(Image c, LayoutPosition e, Screen f)
		{
			// IsPicture is set first so the height setter accepts the picture height.
			IsPicture = true;

			Picture = c;
			posLayout = e;

			if (LayoutPosition != null)
			{
				e.SetControlItem(this);
			}

			scScreen = f;

			FieldControlWidth = 200;
			FieldControlHeight = 140 + Constants.DEFAULTFIELDCONTROLHEIGHT;
			FieldBackColor = Color.Transparent;
		}

		public ControlItem(string c, LayoutPosition e, Screen f)
		{
			// IsLabel is set first so the default height passes the label check in the height
			// setter.
			blIsLabel = true;

			sLabelText = c;
			posLayout = e;

			if (LayoutPosition != null)
			{
				e.SetControlItem(this);
			}

			scScreen = f;

			FieldControlWidth = 200;
			FieldControlHeight = Constants.DEFAULTFIELDCONTROLHEIGHT;
			FieldBackColor = Color.Transparent;
		}

		public void Serialize(XmlWriter pwPojectXmlWriter)
		{
			MemoryStream memory;

			// All attributes must be written before any child element, so the Picture and
			// LayoutPosition children come last.
			pwPojectXmlWriter.WriteStartElement("ControlItem"); // Start ControlItem

			if (this.Field != null)
			{
				pwPojectXmlWriter.WriteAttributeString("FieldName",
					this.Field.FieldAlias);
			}

			if (this.Relationship != null)
			{
				pwPojectXmlWriter.WriteAttributeString("Relationship",
					this.Relationship.RelationshipName);
			}

			pwPojectXmlWriter.WriteAttributeString("FieldControlWidth",
				FieldControlWidth.ToString());
			pwPojectXmlWriter.WriteAttributeString("FieldControlHeight",
				FieldControlHeight.ToString());
			pwPojectXmlWriter.WriteAttributeString("LabelTextColor",
				LabelTextColor.ToArgb().ToString());
			pwPojectXmlWriter.WriteAttributeString("FieldBackColor",
				FieldBackColor.ToArgb().ToString());
			pwPojectXmlWriter.WriteAttributeString("FieldTextColor",
				FieldTextColor.ToArgb().ToString());
			pwPojectXmlWriter.WriteAttributeString("FieldBackgroundColor",
				FieldBackgroundColor.ToArgb().ToString());
			pwPojectXmlWriter.WriteAttributeString("LabelText", LabelText);

			if (LabelFont != null)
			{
				pwPojectXmlWriter.WriteAttributeString("LabelFont",
					Globals.SerializeObject(LabelFont));
			}

			pwPojectXmlWriter.WriteAttributeString("IsPicture", Parser.GetString(IsPicture));
			pwPojectXmlWriter.WriteAttributeString("IsLabel", Parser.GetString(IsLabel));

			// Related-entity fields also record their relationship name, which Deserialize uses to
			// resolve the field through GetRelatedFieldName.
			if (this.Field != null && this.Field.IsRelatedEntityField)
			{
				pwPojectXmlWriter.WriteAttributeString("RelationshipDescriptor",
					((RelatedEntityFieldDescriptor)this.Field.FieldDescriptor).Relationship.RelationshipName);
			}

			if (Picture != null)
			{
				memory = new MemoryStream();

				try
				{
					// The image is saved in its own RawFormat. If saving fails, the error is
					// logged and whatever the stream holds is still written.
					ImageFormat format = Picture.RawFormat;
					Picture.Save(memory, format);
				}
				catch (Exception ex)
				{
					Log.WriteToLog("ControlItem.Serialize() Picture Issue",
						ex, Log.DiagnosticLevel.ErrorLog);
				}

				try
				{
					pwPojectXmlWriter.WriteStartElement("Picture"); // Start Picture
					// GetBuffer can return more bytes than were written, so the count is limited
					// to memory.Length.
					pwPojectXmlWriter.WriteBase64(memory.GetBuffer(), 0, (int)memory.Length);
					pwPojectXmlWriter.WriteEndElement(); // End Picture
				}
				catch (Exception ex)
				{
					Log.WriteToLog("ControlItem.Serialize() writing Picture Issue",
						ex, Log.DiagnosticLevel.ErrorLog);
				}
			}

			if (this.LayoutPosition != null)
			{
				this.LayoutPosition.Serialize(pwPojectXmlWriter);
			}

			pwPojectXmlWriter.WriteEndElement(); // End ControlItem
		}

		/// <summary>
		/// The reader must be on the ControlItem start element; any other node leaves the item
		/// unchanged. All attributes are read before the reader moves.
		/// </summary>
		public void Deserialize(XmlReader c)
		{
			bool blPictureRead;
			Relationship rsDescriptor = null;

			if (c.LocalName != "ControlItem")
				return;

			string sRelationshipDescriptor = c["RelationshipDescriptor"];

			if (!string.IsNullOrEmpty(c["FieldName"]))
			{
				// For related fields the stored name is first mapped to a display name from the
				// relationship's parent table, then looked up with that relationship.
				if (!string.IsNullOrEmpty(sRelationshipDescriptor))
				{
					rsDescriptor = (Relationship)((MetaDataManager)Screen.MetadataManager).GetRelationship(sRelationshipDescriptor);
					string sFieldName = GetRelatedFieldName(rsDescriptor, c["FieldName"]);
					fcField = (FieldClass)((ACTEntity)Screen.Table).GetField(sFieldName,
						rsDescriptor, true);
				}
				else
				{
					fcField = (FieldClass)((ACTEntity)Screen.Table).GetField(c["FieldName"]);
				}
			}

			if (!string.IsNullOrEmpty(c["Relationship"]))
				rsRelationship = (Relationship)((MetaDataManager)Screen.MetadataManager).GetRelationship(c["Relationship"]);

			// A missing or unparsable flag ends up false.
			if (!TryDeserializeIsPicture(c))
				IsPicture = false;

			if (!TryDeserializeIsLabel(c))
				IsLabel = false;

			// The kind flags, field and relationship are restored before the label and sizes,
			// because the height setter depends on them.
			LabelText = c["LabelText"];

			string sLabelFont = c["LabelFont"];

			if (!string.IsNullOrEmpty(sLabelFont))
			{
				try
				{
					// An unreadable font is ignored and the current LabelFont is kept.
					LabelFont = (Font)Globals.DeserializeObject(sLabelFont);
				}
				catch (Exception)
				{
				}
			}

			FieldControlWidth = Parser.GetIntValue(c["FieldControlWidth"]);
			FieldControlHeight = Parser.GetIntValue(c["FieldControlHeight"]);
			LabelTextColor = Color.FromArgb(Parser.GetIntValue(c["LabelTextColor"]));
			FieldBackColor = Color.FromArgb(Parser.GetIntValue(c["FieldBackColor"]));
			FieldTextColor = Color.FromArgb(Parser.GetIntValue(c["FieldTextColor"]));
			FieldBackgroundColor = Color.FromArgb(Parser.GetIntValue(c["FieldBackgroundColor"]));

			blPictureRead = false;

			// An empty element has no Picture or LayoutPosition children to read.
			if (c.IsEmptyElement)
				return;

			while (true)
			{
				// ReadElementString already moves past the Picture element, so after a picture the
				// reader is advanced only over whitespace. Advancing every time would skip the
				// next node.
				if (!blPictureRead || c.NodeType == XmlNodeType.Whitespace)
				{
					c.Read();
				}

				if (c.NodeType == XmlNodeType.Element)
				{
					string sElementName = c.LocalName ?? "";

					if (sElementName == "LayoutPosition")
					{
						blPictureRead = false;
						// A fresh TableLayoutPosition replaces any existing position and is linked
						// to this item before reading its own content.
						posLayout = new TableLayoutPosition();
						posLayout.SetControlItem(this);
						posLayout.Deserialize(c);
					}
					else if (sElementName == "Picture")
					{
						blPictureRead = true;

						try
						{
							byte[] data = Convert.FromBase64String(c.ReadElementString("Picture"));
							Picture = Image.FromStream(new MemoryStream(data));
						}
						catch (Exception ex)
						{
							Log.WriteToLog("ControlItem.Deserialize() Picture Issue",
								ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}

				if (c.NodeType == XmlNodeType.EndElement)
				{
					// The loop also stops at the enclosing ControlItems end tag.
					if (c.LocalName == "ControlItem" || c.LocalName == "ControlItems")
					{
						break;
					}
				}
			}
		}

		/// <summary>
		/// Finds the display name of a field of the relationship's parent table.
		/// </summary>
		/// <param name="relationship">Relationship</param>
		/// <param name="fieldName">Field name</param>
		/// <returns>Display name of the field, or the field name if none matches</returns>
		private string GetRelatedFieldName(Relationship relationship, string fieldName)
		{
			// A null relationship yields an empty name, which is then passed to GetField.
			if (relationship == null)
			{
				return string.Empty;
			}

			// Everything up to and including the first "LabelTitle." is removed, e.g.
			// "Contact.LabelTitle.Phone" becomes "Phone".
			if (fieldName.Contains("LabelTitle."))
			{
				fieldName = fieldName.Substring(fieldName.IndexOf("LabelTitle.") + "LabelTitle.".Length);
			}

			foreach (FieldClass fcItem in ((ACTEntity)relationship.ParentTable).FieldDescriptors)
			{
				// Names are compared exactly. On a match the display name is returned; otherwise
				// the stripped name is returned unchanged.
				if ((fcItem.Name ?? "") == (fieldName ?? ""))
				{
					return fcItem.DisplayName;
				}
			}

			return fieldName;
		}

		/// <summary>
		/// Tries to read the IsPicture attribute from the reader.
		/// </summary>
		/// <param name="reader">Reader</param>
		/// <returns>TRUE if it could be parsed; otherwise, FALSE</returns>
		private bool TryDeserializeIsPicture(XmlReader reader)
		{
			bool blPicture = IsPicture;
			// bool.TryParse sets the out value to false on failure, so the earlier value is not
			// kept. Only "true" or "false", in any case, parses.
			bool blParsed = bool.TryParse(reader["IsPicture"], out blPicture);

			IsPicture = blPicture;

			return blParsed;
		}

		/// <summary>
		/// Tries to read the IsLabel attribute from the reader.
		/// </summary>
		/// <param name="reader">Reader</param>
		/// <returns>TRUE if it could be parsed; otherwise, FALSE</returns>
		private bool TryDeserializeIsLabel(XmlReader reader)
		{
			bool blLabel = IsLabel;
			// Works like the picture flag: an unparsable attribute such as "yes" sets IsLabel to
			// false and returns false.
			bool blParsed = bool.TryParse(reader["IsLabel"], out blLabel);

			IsLabel = blLabel;

			return blParsed;
		}
	}
}
