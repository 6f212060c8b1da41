/*
 * Checks helpers from Torvozo.Helpers by their results alone: enum parsing, case-insensitive
 * string matching, composite ids joined and split, e-mail address checks and XML escaping.
 */
using System;
using Torvozo.Helpers;
using Xunit;

namespace CSTests.TorvozoHelpers
{
    public class HelpersTests
    {
        private enum OrderStatus { Open, OrderStatus, Closed }

        [Fact]
        public void EnumNames_AreParsedIgnoringCaseAndSpaces_ButNotNumbers()
        {
            OrderStatus value;
            // Spaces are dropped and case is ignored before matching, so " order status " becomes
            // the member OrderStatus. The numeric text "2", which Enum.Parse would accept as
            // Closed, is expected to be refused.
            Assert.True(EnumHelper.EnumTryParse(" order status ", out value));
            Assert.Equal(OrderStatus.OrderStatus, value);
            Assert.False(EnumHelper.EnumTryParse("2", out value));
            Assert.False(EnumHelper.EnumTryParse("  ", out value));
        }

        [Fact]
        public void Strings_MatchWholeOrByStart_IgnoringCase()
        {
            Assert.True(StringHelper.ContainsWithInsensitiveCase("abc", new[] { "x", "ABC" }));
            Assert.False(StringHelper.ContainsWithInsensitiveCase("ab", new[] { "ABC" }));
            // The optional third argument matches by start instead, so "ab" as a prefix of "ABC"
            // succeeds where the call above fails.
            Assert.True(StringHelper.ContainsWithInsensitiveCase("ab", new[] { "ABC" }, true));
        }

        [Fact]
        public void CompositeIds_AreJoinedAndSplit()
        {
            var id = IdHelper.FormatId(new[] { "A", "B", "C" }, "|");
            Assert.Equal("A|B|C", id);
            // Index 1 picks the second part. Index 3 is past the last of the three parts, and the
            // next line expects the whole id back.
            Assert.Equal("B", IdHelper.ExtractPartFromId(id, "|", 1));
            Assert.Equal(id, IdHelper.ExtractPartFromId(id, "|", 3));
            Assert.Equal("", IdHelper.FormatId(null, "|"));
        }

        [Fact]
        public void EmailAddresses_AndXmlText_AreChecked()
        {
            Assert.True(EMailHelper.IsEmailAddress("ann.lee@mail.example.ch"));
            Assert.True(EMailHelper.IsEmailAddress("ann@[10.0.0.1]"));
            Assert.False(EMailHelper.IsEmailAddress("ann@example"));
            Assert.False(EMailHelper.IsEmailAddress(null));
            // Only <, > and & are expected to be replaced; the double quotes pass through
            // unchanged.
            Assert.Equal("a &lt; b &amp;&amp; c &gt; \"d\"", XmlHelper.FormatForXml("a < b && c > \"d\""));
        }
    }
}
