using AlveLia.CostCalculation.Contracts;
using System.AddIn.Contract;
using System.AddIn.Pipeline;
using System.Runtime.Remoting;

namespace AlveLia.CostCalculation.HostSideAdapters {
  public class ICostCalculationHostAdapter {

    /// <summary>
    /// Unwrapping keeps a round trip from stacking adapters, so a view passed out and back returns
    /// the same object.
    /// </summary>
    internal static ICostCalculation ContractToViewAdapter(Contracts.ICostCalculation contract) {

      // If the contract that we have been passed is actually a hostside
      // adapter surrounding a view object, return the original view object.
      if (!RemotingServices.IsObjectOutOfAppDomain(contract) && typeof(ICostCalculationViewToContractHostAdapter).Equals(contract.GetType())) {
        // The type check needs the in-AppDomain test first, since an out-of-AppDomain proxy cannot
        // be cast to the adapter class.
        return ((ICostCalculationViewToContractHostAdapter)contract).GetSourceView();
      } else {
        // Since we can't return an actual contract to the host-view, we need
        // to wrap the contract in a host-side adapter. This needs to be
        // returned to the host view as a view object.
        return new ICostCalculationContractToViewHostAdapter(contract);
      }
    }

    internal static Contracts.ICostCalculation ViewToContractAdapter(ICostCalculation view) {

      // If the view that we have been given is actually an object that is only used
      // as a contract on this side of the pipeline then return the inner object. If
      // it isn't, we need to wrap it in a ViewToContractAdapter.
      if (typeof(ICostCalculationContractToViewHostAdapter).Equals(view.GetType())) {
        return ((ICostCalculationContractToViewHostAdapter)view).GetSourceContract();
      } else {
        return new ICostCalculationViewToContractHostAdapter(view);
      }
    }
  }

  [HostAdapter]
  public class ICostCalculationContractToViewHostAdapter : ICostCalculation {
    private Contracts.ICostCalculation _contract;
    /// <summary>
    /// The handle keeps the add-in's contract alive for as long as this adapter exists; dropping it
    /// lets the lifetime manager release the add-in while the host still calls it.
    /// </summary>
    private ContractHandle _handle;

    public ICostCalculationContractToViewHostAdapter(Contracts.ICostCalculation contract) {
      _contract = contract;
      _handle = new ContractHandle(contract);
    }

    public System.Single Calculate(System.Int32 hours, System.Single rate) {
      return _contract.Calculate(hours, rate);
    }

    internal Contracts.ICostCalculation GetSourceContract() {
      return _contract;
    }
  }

  /// <summary>
  /// Deriving from ContractBase supplies the IContract lifetime and query members the pipeline
  /// expects.
  /// </summary>
  public class ICostCalculationViewToContractHostAdapter : ContractBase, Contracts.ICostCalculation {
    private ICostCalculation _view;

    public ICostCalculationViewToContractHostAdapter(ICostCalculation view) {
      _view = view;
    }

    public virtual System.Single Calculate(System.Int32 hours, System.Single rate) {
      return _view.Calculate(hours, rate);
    }

    internal ICostCalculation GetSourceView() {
      return _view;
    }
  }
}
