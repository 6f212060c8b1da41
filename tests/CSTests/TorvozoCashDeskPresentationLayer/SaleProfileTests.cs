/*
 * Checks that each SaleProfile gets its own identifier as a GUID string, and that PropertyChanged
 * fires for Name only when the value really changes.
 */
using System;
using System.Collections.Generic;
using Torvozo.CashDeskPresentationLayer;
using Xunit;

namespace CSTests.TorvozoCashDeskPresentationLayer
{
    public class SaleProfileTests
    {
        [Fact]
        public void ABoundProfile_HasItsOwnIdentifier_AndTellsOnlyRealNameChanges()
        {
            var profile = new SaleProfile("Morning");
            Guid id;
            Assert.True(Guid.TryParse(profile.Identifier, out id));
            Assert.NotEqual(profile.Identifier, new SaleProfile("Morning").Identifier);

            var changes = new List<string>();
            profile.PropertyChanged += (s, e) => changes.Add(e.PropertyName);
            // Setting the same name raises nothing; the new name raises one Name event.
            profile.Name = "Morning";
            profile.Name = "Evening";
            Assert.Equal(new[] { "Name" }, changes);
            Assert.Equal("Evening", profile.Name);
        }
    }
}
