namespace PriviZo.Core.Provider.UI.ConnetionGuide
{
    /// <summary>
    /// The connection guide window, handed in by the host: it shows the page of a step.
    /// </summary>
    public interface IConnetionGuideForm
    {
        void SetStep(GuideStep step);
    }
}
