/*
 * Delegates over plain object: two- and three-argument actions, parameterless and string-taking
 * factories, and single-value converters.
 */
namespace InternalDelegates
{
    internal delegate void PairAction(object first, object second);
    internal delegate object ObjectFactory();
    internal delegate object StringFactory(string text);
    internal delegate void TripleAction(object first, object second, object third);
    /// <summary>
    /// Same signature as PairAction, but a separate delegate type that cannot be assigned to it.
    /// </summary>
    internal delegate void SecondPairAction(object first, object second);
    internal delegate object ObjectConverter(object value);
    internal delegate object SecondObjectConverter(object value);
}
