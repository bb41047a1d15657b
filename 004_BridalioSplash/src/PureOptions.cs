/*
 * Delegate type for a callback that receives a key and its value.
 */
namespace Bridalio.Splash
{
    public delegate void PureOptionAction<in TKey, in TValue>(TKey key, TValue value);
}
