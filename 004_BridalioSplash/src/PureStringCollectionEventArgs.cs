/*
 * Event data carrying a list of command line arguments, exposed to handlers as a read-only
 * collection through Values.
 */
using System;
using System.Collections.Generic;

namespace Bridalio.Splash
{
    public class PureStringCollectionEventArgs : EventArgs
    {
        public PureReadonlyStringCollection Values { get; private set; }
        public PureStringCollectionEventArgs(IList<string> values)
        {
            Values = new PureReadonlyStringCollection(values);
        }
    }
}
