namespace AlnoTro.MAUI7.Controls
{
    /// <summary>
    /// Available directions for the Control flow
    /// </summary>
    public enum ColorFlowDirection
    {
       /// <summary>
       /// Flow left to right
       /// </summary>
       Horizontal,
       
       /// <summary>
       /// Flow Top to bottom
       /// </summary>
       Vertical
    }
}
