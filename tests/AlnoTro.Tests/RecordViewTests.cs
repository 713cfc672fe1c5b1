using AlnoTro.MAUI7;
using AlnoTro.MAUI7.Views;
using Xunit;

namespace AlnoTro.Tests;

[Collection("app")]
public class RecordViewTests
{
    private static ItemForm<Opportunity> Form(Opportunity deal) =>
        new(TestApp.Get<Opportunities>(), deal, FormContexts.Update)
        {
            CategoriesGetter = d => Task.FromResult(new[]
            {
                new FormCategory<Opportunity>
                {
                    Label = "Deal",
                    Items = [new FormField<Opportunity>("Name", nameof(Opportunity.name), d.name), new FormField<Opportunity>("Total", nameof(Opportunity.productTotal), d.productTotal.ToString())],
                },
            }),
        };

    [Fact]
    public async Task ARecordIsShownWithItsFormAndSavedFromItsEditor()
    {
        var deals = TestApp.Get<Opportunities>();
        var deal = (await deals.Insert(new Opportunity { name = "Fleet renewal", productTotal = 1200 })).Data;
        var form = Form(deal);
        var page = new ItemViewPage();

        await page.SetForm(new ItemViewModel(form, deal.Id, deal.name));

        var shown = Assert.IsType<ItemPageFormViewModel>(page.BindingContext);
        var category = Assert.Single(shown.FormViewModel.Categories);
        Assert.Equal("Deal", category.Label);
        Assert.Equal(["Fleet renewal", "1200"], category.FormFields.Select(f => f.Value));
        Assert.Same(category, Assert.Single(await shown.GetFormDataAsync()));

        var editor = new ItemEditorViewModel3(form);
        await (await form.Fields()).Single(f => f.Key == nameof(Opportunity.productTotal)).SetValue("1500");
        await ((CommunityToolkit.Mvvm.Input.IAsyncRelayCommand)editor.SaveChangesCommand).ExecuteAsync(null);

        Assert.True(editor.LastSave, editor.LastSave.ErrorMessage);
        Assert.Equal(1500, (await deals.Get(deal.Id)).Data.productTotal);
    }
}
