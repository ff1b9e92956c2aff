/*
 * Checks that GetNameAddress puts a spaced double dash between Name and Address, using one sample
 * object.
 */
using ClassForTesting;
using Xunit;

namespace AppTests
{
    public class ClassForTestingTests
    {
        [Fact]
        public void GetNameAddressJoinsNameAndAddress()
        {
            var one = new clsTestThisOne { Name = "Ann", Address = "1 Main St" };
            Assert.Equal("Ann -- 1 Main St", one.GetNameAddress());
        }
    }
}
