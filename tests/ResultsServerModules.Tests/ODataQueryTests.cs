using AlneBex.Core.Client.Http;
using System;
using Xunit;

namespace ResultsServerModules.Tests
{
    public class ODataQueryTests
    {
        public class Address { public string City { get; set; } }
        public class Contact { public bool Active { get; set; } public Address Address { get; set; } public DateTime Created { get; set; } }

        [Fact]
        public void FilterKeepsNegationNestedPropertiesAndDates()
        {
            var since = new DateTime(2024, 5, 1);
            var query = new ODataQuery<Contact>().Where(c => !c.Active && c.Address.City == "Berne" && c.Created >= since);
            Assert.Equal("$filter=((not (Active) and (Address/City eq 'Berne')) and (Created ge datetime'2024-05-01T00:00:00.0000000'))", query.ToString());
        }
    }
}
