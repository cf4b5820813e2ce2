// Tests of 006's logic that is not WPF and loads under Mono, one section an issue.
using Xunit;

public class Folder006Tests
{
    // issue 7: contacts

    // issue 8: messages and calls

    // issue 9: organizer

    // issue 10: applications

    // issue 11: media and pictures

    // issue 12: the rest
}
