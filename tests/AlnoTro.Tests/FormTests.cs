using AlnoTro.MAUI7;
using Xunit;

namespace AlnoTro.Tests;

[Collection("app")]
public class FormTests
{
    private static ItemForm<OpportunityProduct> Form(OpportunityProduct item)
    {
        string[] names = ["productID", "name", "itemNumber", "price", "cost", "discount", "adjustedPrice", "quantity", "total"];
        return new ItemForm<OpportunityProduct>(TestApp.Get<OpportunitiesProducts>(), item, FormContexts.Create)
        {
            CategoriesGetter = i => Task.FromResult(new[]
            {
                new FormCategory<OpportunityProduct>
                {
                    Label = "Product",
                    Items = names.Select(n => (IFormField<OpportunityProduct>)new FormField<OpportunityProduct>(n, n, typeof(OpportunityProduct).GetProperty(n)!.GetValue(i)?.ToString())).ToList(),
                }
            }),
        };
    }

    /// <summary>The field's value once the behaviours (which the form starts without waiting) have set it.</summary>
    private static async Task<string> Value(ItemForm<OpportunityProduct> form, string key, string expected)
    {
        var field = (await form.Fields()).Single(f => f.Key == key);
        for (int i = 0; i < 100 && await field.GetValue() != expected; i++) await Task.Delay(20);
        return await field.GetValue();
    }

    private static async Task Enter(ItemForm<OpportunityProduct> form, string key, string value) =>
        await (await form.Fields()).Single(f => f.Key == key).SetValue(value);

    [Fact]
    public async Task AProductRecordIsEditedWithItsFormBehaviourAndSaved()
    {
        var products = TestApp.Get<Products>();
        await products.Insert(new Product { id = "p-42", name = "Widget", itemNumber = "W-1", price = 20, cost = 12 });
        var form = Form(new OpportunityProduct { quantity = 3 });
        Assert.IsType<OpportunityProductFormBehaviour>(form.Behaviour);
        await form.StartListening();

        await Enter(form, "productID", "p-42");
        Assert.Equal("20", await Value(form, "price", "20"));
        await Enter(form, "discount", "5");

        Assert.Equal("Widget", await Value(form, "name", "Widget"));
        Assert.Equal("W-1", await Value(form, "itemNumber", "W-1"));
        Assert.Equal("15.00", await Value(form, "adjustedPrice", "15.00"));
        Assert.Equal("45.00", await Value(form, "total", "45.00"));
        Assert.True(form.IsChanged);

        var saved = await form.SaveChanges();

        Assert.True(saved, saved.ErrorMessage);
        var stored = (await TestApp.Get<OpportunitiesProducts>().Get(form.Item.Id)).Data;
        Assert.Equal(45, stored.total);
        Assert.Equal("W-1", stored.itemNumber);
    }

    [Fact]
    public async Task ARangeQuestionShowsItsCurrentAnswer()
    {
        var field = new NumberRangeInputField<Contact>("How many?", "count", 7, 0, 10).ToMauiField();

        Assert.Equal("7", await field.GetValue());
    }
}
