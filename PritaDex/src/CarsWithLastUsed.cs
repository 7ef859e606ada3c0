/*
 * Holds one car's record (id, tag number, make, model, category name and the last customer's full
 * name) as plain properties, each of which reads and writes its own private field with no checks.
 */
namespace PritaDex
{
    using System.Linq.Expressions;
    
    public class CarsWithLastUsed
    {
		/// <summary>
		/// Sets nothing, so a new instance has CarID 0 and null for every string property until a
		/// caller assigns them.
		/// </summary>
		public CarsWithLastUsed()
        {
        }

        private int carID;
        
        /// <summary>
        /// Accepts any int, including zero or negative values, without validation.
        /// </summary>
        public int CarID
        {
            get
            {
                return this.carID;
            }

            set
            {
                this.carID = value;
            }
        }

		private string tagNumber;

        /// <summary>
        /// Stored exactly as given, with no trimming or format check.
        /// </summary>
        public string TagNumber
        {
            get
            {
                return this.tagNumber;
            }

            set
            {
                this.tagNumber = value;
            }
        }

        private string make;

        public string Make
        {
            get
            {
                return this.make;
            }

            set
            {
                this.make = value;
            }
        }

        private string model;
        
        public string Model
        {
            get
            {
                return this.model;
            }

            set
            {
                this.model = value;
            }
        }
        
        private string categoryName;
        
        public string CategoryName
        {
            get
            {
                return this.categoryName;
            }

            set
            {
                this.categoryName = value;
            }
        }
        
        private string lastCustomerFullName;
        
        /// <summary>
        /// Keeps the whole name as one string; nothing here joins first and last names, and it
        /// stays null when never assigned.
        /// </summary>
        public string LastCustomerFullName
        {
            get
            {
                return this.lastCustomerFullName;
            }

            set
            {
                this.lastCustomerFullName = value;
            }
        }

    }
}
