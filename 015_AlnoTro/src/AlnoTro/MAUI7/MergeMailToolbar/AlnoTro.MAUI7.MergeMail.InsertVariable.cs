/*
 * Adds a rich text editor toolbar item that asks the user for a merge field and inserts it into
 * the editor as a styled text span. The command shows an input form with a yes/no choice and a
 * list of merge mail property names, then builds the span text in ToFieldCommand and passes it by
 * reflection to the editor behind the toolbar. Cancelling the form or choosing no field inserts
 * nothing.
 */
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using Champ.Core;
using Champ.Module.Do;
using CommunityToolkit.Mvvm.Input;
using AlnoTro.MAUI7.MergeMail;
using AlnoTro.MAUI7.Reflections;
using Microsoft.Maui.Graphics;
using Telerik.Maui.Controls.RichTextEditor;

namespace AlnoTro.MAUI7.MergeMailToolbar;

public class InsertVariable : RichTextEditorDialogToolbarItem
{
	public InsertVariable()
	{
		base.ImageSource = FontAwesomeSolid.ToImageSource("f5d2", 16.0, Colors.Black);
		base.Command = new AsyncRelayCommand(InsertFieldAsync);
		base.Text = "Insert Field";
	}

	private async Task InsertFieldAsync()
	{
		Dictionary<string, PropertyInfo> allMergeMailProperties = MergeMailExtensions.GetAllMergeMailProperties();
		Input field = new Input
		{
			Title = "Insert Merge Field",
			Fields = new List<InputField>
			{
				new Champ.Module.Do.SelectField("Your Boss", "Simple Member,Advance Member,System Member,Printer-Friendly Version,Other")
				{
					Options = new List<InputFieldOption>
					{
						new InputFieldOption("Yes", "true"),
						new InputFieldOption("No", "false")
					}
				},
				new Champ.Module.Do.SelectField("Select Field", "A field selection.")
				{
					Options = (from x in allMergeMailProperties.Values
						orderby x.Name
						select x.Name).Select((string name) => new InputFieldOption(name, name))
						.ToList()
				}
			}
		};
		AsyncResult<Dictionary<string, string>> result = await field.DisplayInputForm();
		// A cancelled or failed form ends the command without inserting anything.
		if (!(bool)result)
		{
			return;
		}
		// The yes/no answer maps to true or false and only picks the prefix spelling in
		// ToFieldCommand.
		bool wrapInSquareBracket = result.Data.Get<bool>("Your Boss");
		string fieldName = result.Data.Get("Select Field");
		if (fieldName.IsEmpty())
		{
			return;
		}
		string content = await ToFieldCommand(wrapInSquareBracket, fieldName);
		// Assumes this item sits in a RadRichTextEditorToolbar; any other toolbar makes the cast
		// throw.
		RadRichTextEditorToolbar radRichTextEditorToolbar = (RadRichTextEditorToolbar)base.Toolbar;
		// The content reaches the editor through a reflected call to InsertTextStringPublic; a
		// failure is shown as an error message on this item.
		ReflectionObject reflectionObject = ReflectionObject.Get(radRichTextEditorToolbar.RichTextEditor, "InsertTextStringPublic").ThenWithValue((object pn) => ReflectionObject.GetMethod(pn, "InsertTextStringPublic", new object[1] { content }));
		if (!reflectionObject.GetValue(out object _, out string text))
		{
			ControlExtensions.DisplayErrorMessage(this, text);
		}
	}

	private async Task<string> ToFieldCommand(bool wrapInSquareBracket, string fieldName)
	{
		// Example: with the flag true the span text reads MergeField, a colon and the field's
		// display name, padded by one space on each side.
		string prefix = wrapInSquareBracket ? "MergeField" : "MERGEFIELD";
		string text = await fieldName.ToDisplayName();
		return "<span style=\"color:white;background-color:black;border:solid 1px #DDDDDD; border-radius:5px\">" + $" {prefix}:{text} " + "</span>";
	}
}
