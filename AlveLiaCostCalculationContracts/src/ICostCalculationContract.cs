using System.AddIn.Contract;

namespace AlveLia.CostCalculation.Contracts
{
    /// <summary>
    /// The contract of a cost calculation, passed between the host's and the add-in's application domains.
    /// </summary>
    public interface ICostCalculation : IContract
    {
        System.Single Calculate(System.Int32 hours, System.Single rate);
    }
}
