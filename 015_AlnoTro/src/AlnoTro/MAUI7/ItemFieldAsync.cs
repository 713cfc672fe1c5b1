/*
 * Awaits an asynchronous factory for the item's form field, then applies this definition's
 * Mapping, IsMapped and IsReadOnly settings to the field it returns.
 */
namespace AlnoTro.MAUI7 
{
    public class ItemFieldAsync<T>  : ItemFieldBase<T>
        where T : Item 
    {
        readonly Func<T, Task<IFormField<T>>> getter;
        
        public ItemFieldAsync(string name, string label, Func<T, Task<IFormField<T>>> getter) : base (name, label) {
            this.getter = getter;
        }

        public ItemFieldAsync(string name, Func<T, Task<IFormField<T>>> getter) : this(name, name, getter) {
        }
      
        async public override Task<IFormField<T>> Getter(T item)
        {
            var returnvalue = await this.getter(item);

            // These are applied after the await, so they replace whatever the factory set.
            returnvalue.Mapping = this.Mapping;
            returnvalue.IsMapped = this.Mapping != null;
            returnvalue.IsReadOnly = !this.IsEditable;

            return returnvalue;
        }
    }
}
