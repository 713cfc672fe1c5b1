/*
 * Form behaviour that keeps the typed item form it was built with.
 */
using System.Runtime.CompilerServices;

namespace AlnoTro.MAUI7
{
	public class ItemFormBehaviour<T> : FormBehaviour<T> where T : Item
	{
		public ItemFormBehaviour(ItemForm<T> itemForm) : base(itemForm)
		{
			this.Form = itemForm;
		}

		protected ItemForm<T> Form { get; }
		/// <summary>
		/// Read through Form each time.
		/// </summary>
		protected T Item => this.Form.Item;
	}
}
