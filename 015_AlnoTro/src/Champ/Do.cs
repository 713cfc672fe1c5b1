// The maker's Champ.Module.Do framework (missing from the repository): questions asked of the user
// and the answers given.
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Champ.Core;

namespace Champ.Module.Do
{
    public enum InputFieldTypes
    {
        None,
        Text,
        Email,
        Phone,
        Url,
        Number,
        Date
    }

    /// <summary>One question of an input form.</summary>
    public abstract class InputField
    {
        public string Question { get; set; }
        public string Variable { get; set; }
        public bool IsRequired { get; set; }
        public string Value { get; set; }
    }

    public class TextField : InputField
    {
        public TextField(string variable, string question)
        {
            Variable = variable;
            Question = question;
            IsRequired = true;
        }
    }

    /// <summary>A choice of a select field: its label and value.</summary>
    public class InputFieldOption(string label, string value)
    {
        public string Label { get; } = label;
        public string Value { get; } = value;
    }

    /// <summary>A question answered by picking one of its options.</summary>
    public class SelectField : InputField
    {
        public SelectField(string question, string description)
        {
            Variable = question;
            Question = question;
            Description = description;
        }

        public string Description { get; }
        public List<InputFieldOption> Options { get; set; } = new();
    }

    /// <summary>The answers of an input form, by variable.</summary>
    public static class InputDataExtensions
    {
        public static string Get(this Dictionary<string, string> data, string variable) => data.TryGetValue(variable, out var value) ? value : null;

        public static T Get<T>(this Dictionary<string, string> data, string variable)
        {
            var text = data.Get(variable);
            return string.IsNullOrEmpty(text) ? default : (T)System.Convert.ChangeType(text, typeof(T), System.Globalization.CultureInfo.InvariantCulture);
        }
    }

    /// <summary>A form of questions shown to the user.</summary>
    public class Input
    {
        /// <summary>Asks the questions (by default one prompt a question on the main page; null where one is cancelled).</summary>
        public static System.Func<Input, Task<Dictionary<string, string>>> Asker { get; set; } = async input =>
        {
            var page = Microsoft.Maui.Controls.Application.Current?.Windows.FirstOrDefault()?.Page;
            if (page == null) return null;
            var data = new Dictionary<string, string>();
            foreach (var field in input.Fields)
            {
                var answer = await page.DisplayPromptAsync(input.Title, field.Question, initialValue: field.Value);
                if (answer == null) return null;
                data[field.Variable] = answer;
            }
            return data;
        };

        public string Title { get; set; }
        public List<InputField> Fields { get; set; } = new();

        /// <summary>Shows the form; the answers, or a failure where it was cancelled or a required answer is missing.</summary>
        public async Task<AsyncResult<Dictionary<string, string>>> DisplayInputForm()
        {
            var data = Asker == null ? null : await Asker(this);
            if (data == null) return new AsyncResult<Dictionary<string, string>>("Cancelled");
            var missing = Fields.Where(f => f.IsRequired && string.IsNullOrWhiteSpace(data.Get(f.Variable))).Select(f => f.Question).ToList();
            return missing.Count > 0 ? new AsyncResult<Dictionary<string, string>>(string.Join(", ", missing)) : new AsyncResult<Dictionary<string, string>>(data);
        }
    }
}
