// Act! products and the products of opportunities (missing from the repository).
using Champ.Core;

namespace AlnoTro.Core.Models
{
    /// <summary>The names of an opportunity product's price fields.</summary>
    public static class P
    {
        public const string Price = "adjustedPrice";
        public const string Discounts = "discount";
        public const string Quantity = "quantity";
        public const string Total = "total";
    }
}

namespace AlnoTro.MAUI7
{
    public class Product : ActItem<ProductShort>
    {
        public string name { get; set; }
        public string itemNumber { get; set; }
        public double price { get; set; }
        public double cost { get; set; }

        protected override DatabaseAbstract GetDatabase() => OpportunitiesDatabase.INSTANCE.Value;

        public override string GetName() => name;

        public override Task<ProductShort> ToShort() => Task.FromResult(new ProductShort { Id = Id, ActId = id, Name = name });
    }

    public class ProductShort : ShortActItem<Product> { }

    public class Products(OpportunitiesDatabase database) : ActItems<Product>(database, "products")
    {
        private static readonly Lazy<Products> instance = new(Champ.Core.Services.Get<Products>, LazyExtensions.Mode);

        public static Products Instance() => instance.Value;

        public override string GetIcon() => "\uf07a";
    }

    /// <summary>A product on an opportunity, with its quantity, discount and totals.</summary>
    public class OpportunityProduct : ActItem<OpportunityProductShort>
    {
        public string opportunityID { get; set; }
        public string productID { get; set; }
        public string name { get; set; }
        public string itemNumber { get; set; }
        public double quantity { get; set; }
        public double price { get; set; }
        public double discount { get; set; }
        public double adjustedPrice { get; set; }
        public double total { get; set; }
        public double cost { get; set; }

        protected override DatabaseAbstract GetDatabase() => OpportunitiesDatabase.INSTANCE.Value;

        public override string GetName() => name;

        public override Task<OpportunityProductShort> ToShort() => Task.FromResult(new OpportunityProductShort { Id = Id, ActId = id, Name = name });
    }

    public class OpportunityProductShort : ShortActItem<OpportunityProduct> { }

    public class OpportunitiesProducts(OpportunitiesDatabase database) : ActItems<OpportunityProduct>(database, "opportunities/products")
    {
        public override string GetIcon() => "\uf07a";
    }
}
