/*
 * Read-only wrapper over a string list that carries received command line arguments to event
 * handlers.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Bridalio.Splash
{
    public class PureReadonlyStringCollection : ReadOnlyCollection<string>
    {
        public PureReadonlyStringCollection(IList<string> values)
            : base(values) { }
    }
}
