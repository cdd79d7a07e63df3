namespace AlveLia.CostCalculation
{
    /// <summary>
    /// The add-in's view of a cost calculation, implemented by each add-in.
    /// </summary>
    public interface ICostCalculation
    {
        System.Single Calculate(System.Int32 hours, System.Single rate);
    }
}
