/*
 * Tests pin down the library's string extensions and the SharedFunctions helpers for parsing, URL
 * and email checks, rounding and calendar arithmetic. Each test is a set of direct input-to-output
 * asserts with no shared state.
 */
using System;
using DraroTro.Library;
using Xunit;

// String, validation and date helpers.
public class TextTests
{
    [Fact]
    public void StringHelpersShortenAndCapitalise()
    {
        // SplitToWords keeps the first n words, treats the double space as one gap, and returns
        // the whole string when it has fewer words than requested.
        Assert.Equal("one two", "one  two three four".SplitToWords(2));
        Assert.Equal("one two", "one two".SplitToWords(5));
        Assert.Equal("Hello World", "hello world".ToProper());
        // TrimTo cuts to the given length and appends the suffix only when it actually cut
        // something.
        Assert.Equal("abc...", "abcdef".TrimTo(3, "..."));
        Assert.Equal("ab", "ab".TrimTo(3, "..."));
    }

    [Fact]
    public void ValidationHelpersRecogniseTheirValues()
    {
        Assert.True(SharedFunctions.IsNumeric("12.5"));
        Assert.False(SharedFunctions.IsNumeric("12a"));
        Assert.True(SharedFunctions.IsDate("2010-11-05"));
        Assert.False(SharedFunctions.IsDate("not a date"));
        // A host with a leading www part passes regardless of letter case, while a bare domain
        // fails.
        Assert.True(SharedFunctions.IsUrl("WWW.example.com"));
        Assert.False(SharedFunctions.IsUrl("example.com"));
    }

    [Fact]
    public void RoundUpKeepsItsDecimalPlaces()
    {
        // RoundUp rounds toward the higher value at the given places, so 2.341 becomes 2.35 rather
        // than 2.34. A value already at that precision, like 1.1, stays unchanged.
        Assert.Equal(2.35, SharedFunctions.RoundUp(2.341, 2));
        Assert.Equal(1.1, SharedFunctions.RoundUp(1.1, 2));
    }

    [Fact]
    public void EmailAddressesNeedOneAtAndADomainEnding()
    {
        Assert.True(SharedFunctions.IsValidEmail("ann.smith@example.com"));
        // Each rejected address breaks one rule: a doubled at sign, no dot after the domain, an
        // overlong ending, consecutive dots, a leading dot, or blank input.
        Assert.False(SharedFunctions.IsValidEmail("ann@@example.com"));
        Assert.False(SharedFunctions.IsValidEmail("ann@example"));
        Assert.False(SharedFunctions.IsValidEmail("ann@example.comcom"));
        Assert.False(SharedFunctions.IsValidEmail("ann..smith@example.com"));
        Assert.False(SharedFunctions.IsValidEmail(".ann@example.com"));
        Assert.False(SharedFunctions.IsValidEmail(" "));
    }

    [Fact]
    public void DateHelpersCountFromMonday()
    {
        // GetMonthEnd takes the month first and follows the century leap rule: February has 29
        // days in a century year divisible by 400 and 28 in one that is not.
        Assert.Equal(29, SharedFunctions.GetMonthEnd(2, 2000));
        Assert.Equal(28, SharedFunctions.GetMonthEnd(2, 1900));
        Assert.Equal(30, SharedFunctions.GetMonthEnd(11, 2010));
        // Day numbers start at zero on Monday, so Sunday is 6. DayNumber exists both as an
        // extension and on Globals.
        Assert.Equal("Monday", SharedFunctions.GetWeekDay(0));
        Assert.Equal(0, new DateTime(2010, 11, 1).DayNumber());
        Assert.Equal(6, Globals.DayNumber(new DateTime(2010, 11, 7)));
    }
}
