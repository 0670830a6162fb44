namespace CommonHelper.License
{
    /// <summary>
    /// The product type a licence names (element ProductType, parsed by name).
    /// </summary>
    public enum ProductType
    {
        Standard,
        Enterprise,
        Freeware,
        RemoteDeluxeFreeware,
        Rent,
        Trial,
        Expired
    }
}
