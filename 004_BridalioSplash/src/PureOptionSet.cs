namespace Bridalio.Splash
{
    /// <summary>
    /// The splash screen's option parser: Mono.Options' OptionSet, under the name the form uses.
    /// </summary>
    public class PureOptionSet : Mono.Options.OptionSet
    {
    }
}
