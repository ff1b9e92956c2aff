/*
 * Holds a name and an address set through properties, and joins them into one line on request.
 */
namespace ClassForTesting
{
    public class clsTestThisOne
    {
        private string localName;
        private string localAddress;
        private string localdothis;

        public clsTestThisOne()
        {

        }

        public string Name
        {
            get { return localName; }
            set { localName = value; }
        }

        public string Address
        {
            get { return localAddress; }
            set { localAddress = value; }
        }

        public string GetNameAddress()
        {
            // String concatenation treats null as empty, so Name "Ann" with no Address set gives
            // "Ann -- ".
            return Name + " -- " + Address;
        }
    }
}
