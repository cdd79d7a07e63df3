using System.AddIn;

namespace AlveLia.CostCalculation
{
    /// <summary>
    /// The cost of the hours worked at the hourly rate.
    /// </summary>
    [AddIn("StandardCostCalculation", Description = "Standard cost calculation")]
    public class StandardCostCalculation : ICostCalculation
    {
        public System.Single Calculate(System.Int32 hours, System.Single rate)
        {
            return hours * rate;
        }
    }
}
