/*
 * Keeps an opportunity product form's fields in step as the user edits. Picking a product id looks
 * the product up and copies its name, price, cost and item number into the form. The price,
 * discount and quantity handlers are bound to fields by the FieldBehaviour attribute. Each of them
 * ends by calling UpdateTotal, which writes price times quantity into the total. A missing field
 * or a failed lookup is logged, and the handler stops without writing anything further.
 */
using AlnoTro.Core.Models;
using Champ.Core;

namespace AlnoTro.MAUI7;

public class OpportunityProductFormBehaviour : ItemFormBehaviour<OpportunityProduct>
{
    public OpportunityProductFormBehaviour(ItemForm<OpportunityProduct> form) :
           base(form) { }

    [FieldBehaviour("productID")]
    protected async Task OnProductChanged(Field productField, string value)
    {
        // An empty id returns at once, so the other fields keep whatever values they already had.
        if (value.IsEmpty())
            return;

        var res = await Products.Instance().GetByActId(value);

        // The lookup result is tested for success before Data is read, so a missing product never
        // touches the form.
        if (!res)
        {
            this.Log("No product in the system for sage id " + value + ". Could not populate product fields.");
            return;
        }

        await SetValue("name", res.Data.name);
        // Numeric product values are converted to strings because SetValue takes text.
        await SetValue("price", res.Data.price.ToString());
        await SetValue("cost", res.Data.cost.ToString());
        await SetValue("itemNumber", res.Data.itemNumber);
    }

    [FieldBehaviour("price")]
    protected async Task OnPriceChanged(Field priceField, string value)
    {
        var priceFieldR = await GetField<NumberField>(P.Price);
        if (!priceFieldR)
        {
            this.Log("Could not find the price field!");
            return;
        }

        var discountFieldR = await GetField<NumberField>(P.Discounts);
        if (!discountFieldR)
        {
            this.Log("Could not find the discount field!");
            return;
        }

        var discount = await discountFieldR.Data.GetValue();
        // The price is the incoming value minus the current discount: for example, "10" minus
        // "2.5" gives 7.5, which is formatted by ToMoneyFormat before it is written.
        double result = value.ToDouble() - discount.ToDouble();

        await priceFieldR.Data.SetValue(result.ToMoneyFormat());

        await UpdateTotal();
    }

    [FieldBehaviour("discount")]
    protected async Task OnDiscountChanged(Field discountField, string value)
    {
        var priceFieldR = await GetField<NumberField>(P.Price);
        if (!priceFieldR)
        {
            this.Log("Could not find the price field!");
            return;
        }

        var basePriceFieldR = await GetField<NumberField>("price");
        if (!basePriceFieldR)
        {
            this.Log("Could not find the discount field!");
            return;
        }

        var price = await basePriceFieldR.Data.GetValue();
        // Here the base is the value read from the "price" field, and the new discount is
        // subtracted from it.
        double result = price.ToDouble() - value.ToDouble();

        await priceFieldR.Data.SetValue(result.ToMoneyFormat());

        await UpdateTotal();
    }

    [FieldBehaviour("quantity")]
    protected async Task OnQuantityChanged(Field quantityField, string value)
    {
        // The incoming quantity is not used directly, because UpdateTotal rereads it from the
        // field.
        await UpdateTotal();
    }

    /// <summary>
    /// All three fields must be found, otherwise the total is left unchanged; for example, a price
    /// of 7.5 and a quantity of 4 give a total of 30.
    /// </summary>
    private async Task UpdateTotal()
    {
        var priceF = await GetField<NumberField>(P.Price);
        if (!priceF)
        {
            this.Log("Could not find the price field!");
            return;
        }

        var qtyF = await GetField<NumberField>(P.Quantity);
        if (!qtyF)
        {
            this.Log("Could not find the quantity field!");
            return;
        }

        var totalF = await GetField<NumberField>(P.Total);
        if (!totalF)
        {
            this.Log("Could not find the total field!");
            return;
        }

        var price = await priceF.Data.GetValue();
        var quantity = await qtyF.Data.GetValue();

        await totalF.Data.SetValue((price.ToDouble() * quantity.ToDouble()).ToMoneyFormat());
    }
}
