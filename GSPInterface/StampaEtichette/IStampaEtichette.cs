namespace GSPInterface.StampaEtichette
{
    /// <summary>
    /// The label printing plug-in as 006 loads it (LoadAssembly.vb); no member is called.
    /// </summary>
    public interface IStampaEtichette
    {
    }
}
