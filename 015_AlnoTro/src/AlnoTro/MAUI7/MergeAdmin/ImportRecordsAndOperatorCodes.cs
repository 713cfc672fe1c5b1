// Merge Admin's import records and operator codes (missing from the repository).
using Telerik.Maui.Data;

namespace AlnoTro.MAUI7.MergeAdmin
{
    /// <summary>The Act! Web API code of an operator.</summary>
    [AttributeUsage(AttributeTargets.Field)]
    public sealed class OperatorEnumAttribute(string code) : Attribute
    {
        public string Code { get; } = code;
    }

    public static class OperatorEnumExtensions
    {
        public static TextOperator ToTelerikStringOperator(this OperatorEnum op) => op switch
        {
            OperatorEnum.Contains => TextOperator.Contains,
            OperatorEnum.StartsWith => TextOperator.StartsWith,
            OperatorEnum.EndsWith => TextOperator.EndsWith,
            OperatorEnum.NotEqualTo => TextOperator.IsNotEqualTo,
            _ => TextOperator.IsEqualTo,
        };

        public static NumericalOperator ToTelerikNumericalOperator(this OperatorEnum op) => op switch
        {
            OperatorEnum.NotEqualTo => NumericalOperator.IsNotEqualTo,
            OperatorEnum.GreaterThan => NumericalOperator.IsGreaterThan,
            OperatorEnum.GreaterThanEqualTo => NumericalOperator.IsGreaterThanOrEqualTo,
            OperatorEnum.LessThan => NumericalOperator.IsLessThan,
            OperatorEnum.LessThanEqualTo => NumericalOperator.IsLessThanOrEqualTo,
            _ => NumericalOperator.IsEqualTo,
        };
    }

    /// <summary>How the records of an import are matched with Act!: the criteria, end point and order.</summary>
    public class ImportDefinition
    {
        public Criteria[] Criterias { get; set; } = [];
        public string EndPoint { get; set; }
        public string MatchingOrderBy { get; set; }
    }

    /// <summary>One record read from an import file, with the definition and store it is matched against.</summary>
    public class FileRecord<T, TShort>(T item, ImportDefinition definition, ActItems<T> itemStore)
        where T : ActItem<TShort>, new()
        where TShort : ShortActItem<T>
    {
        public T Item { get; } = item;
        public ImportDefinition Definition { get; } = definition;
        public ActItems<T> ItemStore { get; } = itemStore;
    }
}

namespace SAM.AdminPanel.Resources
{
    /// <summary>Merge Admin's resource strings (their resource file is missing): each is a placeholder made from its name.</summary>
    public static class Strings
    {
        public static string AppResources_Common_DataRetrievalFailure_Exception => nameof(AppResources_Common_DataRetrievalFailure_Exception);
        public static string AppResources_Exporter_Excel_WorksheetName => nameof(AppResources_Exporter_Excel_WorksheetName);
        public static string AppResources_Common_FileSelectionNoneSelected_Error => nameof(AppResources_Common_FileSelectionNoneSelected_Error);
        public static string AppResources_Exporter_Excel_DefaultFileName => nameof(AppResources_Exporter_Excel_DefaultFileName);
    }
}
