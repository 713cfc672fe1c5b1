/*
 * Contract for one field on an item form, and disposable, so its owner is expected to dispose it.
 * It carries a raw Value plus a separately settable DisplayValue with its TextType. It also covers
 * layout, visibility and read-only flags, a click command and handler, and conversions to an
 * InputField, a Field and a viewer DataTemplate.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Windows.Input;
using Champ.Core;
using Champ.Module.Do;
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7
{
    public interface IFormField : IDisposable
    {
        string Variable { get; }
        bool IsClickable { get; set; }
        ICommand OnClickCommand { get; }
        ImageSource ButtonImageSource { get; }
        string Label { get; set; }
        string Value { get; set; }
        string DisplayValue { get; set; }
        TextType DisplayValueTextType { get; set; }
        /// <summary>
        /// SetDisplayValue is awaited, so DisplayValue may be computed from Value in an
        /// asynchronous step rather than only assigned.
        /// </summary>
        Task SetDisplayValue();
        InputFieldTypes LinkType { get; set; }
        /// <summary>
        /// IsVisible has no setter, unlike IsHiddenFromView, so visibility cannot be assigned
        /// through this interface.
        /// </summary>
        bool IsVisible { get; }
        bool IsHiddenFromView { get; set; }
        bool IsReadOnly { get; set; }
        bool IsMapped { get; set; }
        double FontSize { get; set; }
        double CalculatedWidth { get; set; }
        LayoutWidths ColumnSpan { get; set; }
        MetaDataFieldMapping Mapping { get; set; }
        bool IsViewable();
        Task<InputField> GetInputField();
        bool IncludeInEditor();
        Task OnClick();
        Task<Dictionary<string, string>> GetCurrentValues();
        Task<AsyncResult<Field>> GetFields();
        void WithLayout(LayoutSectionField layoutField);
        DataTemplate GetViewerTemplate();
        void SetColumnSize(double columnSize);
    }
}
