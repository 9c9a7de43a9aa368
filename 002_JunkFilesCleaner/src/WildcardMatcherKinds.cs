// The node kinds that WildcardMatcher compiles a pattern into.
public sealed partial class WildcardMatcher
{
    private enum PatternKind
    {
        MatchAll,
        LastCharacter,
        Word,
        Character,
        ZeroOrMoreCharacter
    }
}
