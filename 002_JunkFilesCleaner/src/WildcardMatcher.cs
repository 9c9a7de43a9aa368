/*
 * Compiles a wildcard pattern made of literal text, ? and * into a singly linked list of nodes,
 * then checks whole input strings against that list. Compile runs once in the constructor and sets
 * head; matching only reads the list, so one instance can be reused. Patterns that contain a
 * directory separator are rejected, so a matcher applies to a single path component.
 * Case-insensitive mode lowercases literal text at compile time and input slices at match time,
 * both with invariant rules.
 */
using System;
using System.IO;

public sealed partial class WildcardMatcher
{
    private WildcardMatcher.PatternNode head;

    private bool ignoreCase;

    /// <summary>
    /// These characters end a literal run when the pattern is split into nodes.
    /// </summary>
    internal static readonly char[] WildcardChars = new char[]
    {
        '*',
        '?'
    };

    internal static readonly char[] SeparatorChars = new char[]
    {
        Path.DirectorySeparatorChar,
        Path.AltDirectorySeparatorChar
    };

    public WildcardMatcher(string pattern) : this(pattern, false)
    {
    }

    public WildcardMatcher(string pattern, bool ignoreCase)
    {
        this.ignoreCase = ignoreCase;
        this.Compile(pattern);
    }

    public bool IsMatch(string input)
    {
        return this.IsMatch(this.head, input, 0);
    }

    private void Compile(string pattern)
    {
        // A null pattern, or one that contains either separator, throws before any node is built.
        if (pattern == null || pattern.IndexOfAny(WildcardMatcher.SeparatorChars) >= 0)
        {
            throw new ArgumentException("pattern");
        }
        // A pattern equal to this resource string becomes a single MatchAll node, which accepts
        // any input.
        if (pattern == ResourceStrings.oi(19098195))
        {
            this.head = new WildcardMatcher.PatternNode(PatternKind.MatchAll);
        }
        else
        {
            this.head = null;
            int index = 0;
            WildcardMatcher.PatternNode tail = null;
            while (index < pattern.Length)
            {
                WildcardMatcher.PatternNode node;
                switch (pattern[index])
                {
                    case '?':
                        node = new WildcardMatcher.PatternNode(PatternKind.Character);
                        index++;
                        break;
                    case '*':
                        node = new WildcardMatcher.PatternNode(PatternKind.ZeroOrMoreCharacter);
                        index++;
                        break;
                    default:
                        node = new WildcardMatcher.PatternNode(PatternKind.Word);
                        // A literal runs up to the next wildcard or the end of the pattern. For
                        // example, "ab*c?" yields Word "ab", ZeroOrMore, Word "c", Character, then
                        // the LastCharacter terminator.
                        int end = pattern.IndexOfAny(WildcardMatcher.WildcardChars, index);
                        if (end < 0)
                        {
                            end = pattern.Length;
                        }
                        node.Text = pattern.Substring(index, end - index);
                        if (this.ignoreCase)
                        {
                            node.Text = node.Text.ToLowerInvariant();
                        }
                        index = end;
                        break;
                }
                if (tail == null)
                {
                    this.head = node;
                }
                else
                {
                    tail.Next = node;
                }
                tail = node;
            }
            // The terminator makes a match consume the whole input. An empty pattern gets only the
            // terminator, so it matches only the empty string.
            if (tail == null)
            {
                this.head = new WildcardMatcher.PatternNode(PatternKind.LastCharacter);
            }
            else
            {
                tail.Next = new WildcardMatcher.PatternNode(PatternKind.LastCharacter);
            }
        }
    }

    /// <summary>
    /// Walks the nodes from node onward, advancing startIndex through input. It recurses only at a
    /// star, to try each possible length the star could consume.
    /// </summary>
    private bool IsMatch(WildcardMatcher.PatternNode node, string input, int startIndex)
    {
        while (node != null)
        {
            switch (node.Kind)
            {
                case PatternKind.MatchAll:
                    return true;
                case PatternKind.LastCharacter:
                    return startIndex == input.Length;
                case PatternKind.Word:
                    {
                        int length = node.Text.Length;
                        // Checking the length first keeps Substring from throwing when the literal
                        // would run past the end of the input.
                        if (startIndex + length > input.Length)
                        {
                            return false;
                        }
                        string text = input.Substring(startIndex, length);
                        if (this.ignoreCase)
                        {
                            text = text.ToLowerInvariant();
                        }
                        if (text != node.Text)
                        {
                            return false;
                        }
                        startIndex += length;
                        break;
                    }
                case PatternKind.Character:
                    // A question mark consumes exactly one character and fails if none is left.
                    startIndex++;
                    if (startIndex > input.Length)
                    {
                        return false;
                    }
                    break;
                case PatternKind.ZeroOrMoreCharacter:
                    // Tries each split point from the current position through the end, including
                    // zero characters. For example, "a*c" against "abc": index 1 fails at "b",
                    // index 2 matches "c", and the terminator sees index 3, which equals the
                    // length.
                    while (startIndex <= input.Length)
                    {
                        if (this.IsMatch(node.Next, input, startIndex))
                        {
                            return true;
                        }
                        startIndex++;
                    }
                    return false;
            }
            node = node.Next;
        }
        return true;
    }

    /// <summary>
    /// Text is set only for Word nodes. Next links the nodes in pattern order.
    /// </summary>
    private sealed class PatternNode
    {
        public PatternNode(WildcardMatcher.PatternKind kind)
        {
            this.Kind = kind;
            this.Text = null;
            this.Next = null;
        }

        public WildcardMatcher.PatternKind Kind;

        public string Text;

        public WildcardMatcher.PatternNode Next;
    }
}
