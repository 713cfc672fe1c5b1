/*
 * Wraps a synchronous factory that builds a form field for an item. Before returning the field as
 * a completed task, it stamps the field with this definition's Mapping, a mapped flag and a
 * read-only flag.
 */
namespace AlnoTro.MAUI7 
{
    public class ItemField<T> : ItemFieldBase<T> 
        where T : Item 
    {
        readonly Func<T, IFormField<T>> getter;
        
        public ItemField(string name, string label, Func<T, IFormField<T>> getter) : base (name, label) {
            this.getter = getter;
        }
         /// <summary>
        /// Identical to passing the same value for the name/label.
        /// </summary>
        public ItemField(string name, Func<T, IFormField<T>> getter) : this(name, name, getter) {
        }
      
        public override Task<IFormField<T>> Getter(T item)
        {
            var returnvalue = this.getter(item);

            // These are set after the factory runs, so they override its values: IsMapped is true
            // exactly when Mapping is non-null, and IsReadOnly is the inverse of IsEditable.
            returnvalue.Mapping = this.Mapping;
            returnvalue.IsMapped = this.Mapping != null;
            returnvalue.IsReadOnly = !this.IsEditable;

            return Task.FromResult<IFormField<T>>( returnvalue );
        }
    }
}
