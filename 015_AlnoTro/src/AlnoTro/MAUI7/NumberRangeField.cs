using System.Threading.Tasks;
using Champ.Core;
using Telerik.Maui.Controls;
using Telerik.Maui.Controls.RangeSlider;

namespace AlnoTro.MAUI7;

public class NumberRangeField<T> : Field<RadRangeSlider> where T : Item
{
    private readonly NumberRangeInputField<T> _data;

    public NumberRangeField(NumberRangeInputField<T> data) : base(data)
    {
        _data = data;
    }

    private NumberRangeInputField<T> Data() => _data;

    private RadRangeSlider _input;

    /// <summary>
    /// The first call builds the slider bounded by the question's Minimum and Maximum, its start on the
    /// question's current value (else 0, the slider's own default); Range drag mode
    /// lets the user move the whole selected range at once.
    /// </summary>
    public override Task<RadRangeSlider> GetInput()
        => Task.FromResult(_input ??= new RadRangeSlider()
        {
            Minimum = this.Data().Minimum,
            Maximum = this.Data().Maximum,
            RangeStart = this.Data().CurrentValue ?? 0,
            DragMode = RangeSliderDragMode.Range
        });

    public async override Task<string> GetValue()
    {
        var input = await GetInput();
        // Only the start of the range is reported, as text.
        return input.RangeStart.ToString();
    }

    public async override Task SetValue(string value)
    {
        var input = await GetInput();
        input.RangeStart = value.ToDouble();
    }
}
