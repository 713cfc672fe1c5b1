/*
 * A form field whose content is supplied as a WebViewSource, the MAUI type a WebView takes as its
 * source.
 */
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7
{
    public interface IHtmlFormField : IFormField
    {
        WebViewSource Source { get; }
    }
}
