/*
 * Contract for an editable form over an item. Type tells create from update, IsChanged reports
 * edits, and SaveChanges and Validate report through AsyncResult. The generic form adds the typed
 * Item and typed categories alongside the untyped GetCategories.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using Champ.Core;

namespace AlnoTro.MAUI7
{
    public interface IItemForm
    {
        FormContexts Type { get; }
        FormBehaviour Behaviour { get; }
        bool IsChanged { get; }
        Task<AsyncResult> SaveChanges();
        Task<AsyncResult> Validate();
        Task SetColumnSize(double columnSize);
        Task Invalidate();
        Task StartListening();
        Task<IEnumerable<FormCategory>> GetCategories();
    }

    public interface IItemForm<T> : IItemForm where T : Item
    {
        T Item { get; }
        Task<FormCategory<T>[]> Categories();
    }
}
