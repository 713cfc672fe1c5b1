/*
 * Holds a number-range question's text, variable, optional starting value and bounds, and hands
 * itself to NumberRangeField, which builds the slider from them.
 */
using Champ.Module.Do;

namespace AlnoTro.MAUI7;

public class NumberRangeInputField<T> : InputField, IMauiInputField where T : Item
{
    public NumberRangeInputField(string question, string variable, double? currentValue, double min, double max)
    {
        Question = question;
        Variable = variable;
        CurrentValue = currentValue;
        Minimum = min;
        Maximum = max;
        IsRequired = false;
    }

    /// <summary>
    /// Null starts the slider at 0.
    /// </summary>
    public double? CurrentValue { get; }

    public double Minimum { get; }

    public double Maximum { get; }

    public Field ToMauiField() => new NumberRangeField<T>(this);
}
