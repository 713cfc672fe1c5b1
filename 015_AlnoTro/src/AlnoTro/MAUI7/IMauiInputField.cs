/*
 * Converts an input field to the Field type through ToMauiField.
 */
namespace AlnoTro.MAUI7
{
    public interface IMauiInputField
    {
        Field ToMauiField();
    }
}
