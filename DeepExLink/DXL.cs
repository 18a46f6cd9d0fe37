namespace DeepExLink.Interop
{
    /// <summary>The exchange format's namespace, named by the wizard as an alias; it holds nothing called.</summary>
    public static class DXL
    {
    }
}
