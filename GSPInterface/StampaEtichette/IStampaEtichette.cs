namespace GSPInterface.StampaEtichette
{
    /// <summary>
    /// The label printing plug-in as GSPrestaShop loads it (LoadAssembly.vb); no member is called.
    /// </summary>
    public interface IStampaEtichette
    {
    }
}
