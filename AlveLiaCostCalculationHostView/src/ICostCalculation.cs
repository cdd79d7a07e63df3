namespace AlveLia.CostCalculation
{
    /// <summary>
    /// The host's view of a cost calculation add-in.
    /// </summary>
    public interface ICostCalculation
    {
        System.Single Calculate(System.Int32 hours, System.Single rate);
    }
}
