using System;
using System.AddIn.Pipeline;
using System.AddIn.Contract;
using RemotingServices = System.Runtime.Remoting.RemotingServices;

namespace AlveLia.CostCalculation.AddInSideAdapters
{
    /// <summary>
    /// This class adapts an add-in side ICostCalculation view
    /// to be used by the add-in model by means of the ICostCalculation contract.
    /// </summary>
    [AddInAdapter]
    public class ICostCalculationViewToContractAddInAdapter : ContractBase, Contracts.ICostCalculation
    {
        private ICostCalculation _view;

        /// <summary>
        /// Creates a new adapter for an add-in side ICostCalculation view.
        /// </summary>
        /// <param name="view">The add-in side ICostCalculation view to be adapted.</param>
        public ICostCalculationViewToContractAddInAdapter(ICostCalculation view)
        {
            _view = view;
        }

        /// <summary>
        /// See <see cref="ICostCalculation.Calculate(Int32, Single)"/> for more information.
        /// </summary>
        public virtual System.Single Calculate(System.Int32 hours, System.Single rate)
        {
            // Arguments and result pass through unchanged; any validation of hours or rate is left
            // to the view.
            return _view.Calculate(hours, rate);
        }

        /// <summary>
        /// Returns the underlying ICostCalculation view.
        /// </summary>
        internal ICostCalculation GetSourceView()
        {
            return _view;
        }
    }

    /// <summary>
    /// This class is used to convert an ICostCalculation view to an ICostCalculation contract and vice versa.
    /// </summary>
    public class ICostCalculationAddInAdapter
    {
        /// <summary>
        /// Converts an ICostCalculation contract to an ICostCalculation view.
        /// </summary>
        /// <param name="contract">The add-in side contract to convert.</param>
        /// <returns>The add-in side view.</returns>
        internal static ICostCalculation ContractToViewAdapter(Contracts.ICostCalculation contract)
        {
            // A contract from another AppDomain is a transparent proxy, so its type never matches
            // the local adapter and it must be wrapped. Only a local ViewToContract adapter can be
            // unwrapped back to its original view, which avoids stacking adapters on each round
            // trip.
            if (RemotingServices.IsObjectOutOfAppDomain(contract)
                    || !contract.GetType().Equals(typeof(ICostCalculationViewToContractAddInAdapter)))
            {
                return new ICostCalculationContractToViewAddInAdapter(contract);
            }

            // Unwrapping returns the same view object that was first adapted, so identity is
            // preserved across a view-contract-view round trip.
            return ((ICostCalculationViewToContractAddInAdapter) contract).GetSourceView();
        }

        /// <summary>
        /// Converts an ICostCalculation view to an ICostCalculation contract.
        /// </summary>
        /// <param name="view">The add-in side view to convert.</param>
        /// <returns>The add-in side contract.</returns>
        internal static Contracts.ICostCalculation ViewToContractAdapter(ICostCalculation view)
        {
            // Exact type match only: a subclass of the contract-to-view adapter is treated as an
            // ordinary view and wrapped again.
            if (view.GetType().Equals(typeof(ICostCalculationContractToViewAddInAdapter)))
            {
                // Returning the source contract keeps a contract-view-contract round trip from
                // adding a second adapter and a second lifetime handle.
                return ((ICostCalculationContractToViewAddInAdapter) view).GetSourceContract();
            }

            return new ICostCalculationViewToContractAddInAdapter(view);
        }
    }

    /// <summary>
    /// This class adapts an add-in side ICostCalculation contract to the add-in side ICostCalculation view.
    /// </summary>
    public class ICostCalculationContractToViewAddInAdapter : ICostCalculation
    {
        private Contracts.ICostCalculation _contract;

        // Needed to prevent garbage collection
        // of the ContractHandle handling the contract's lifetime.
#pragma warning disable 414
        private ContractHandle _handle;
#pragma warning restore 414

        /// <summary>
        /// Creates a new adapter for an add-in side ICostCalculation contract.
        /// </summary>
        /// <param name="contract">The add-in side ICostCalculation contract to be adapted.</param>
        public ICostCalculationContractToViewAddInAdapter(Contracts.ICostCalculation contract)
        {
            _contract = contract;
            // The handle acquires a lifetime token on the contract and must stay referenced for as
            // long as this adapter lives, or the remote object can be released while calls are
            // still made through it.
            _handle = new ContractHandle(contract);
        }

        /// <summary>
        /// See <see cref="Contracts.ICostCalculation.Calculate(Int32, Single)"/> for more information.
        /// </summary>
        public System.Single Calculate(System.Int32 hours, System.Single rate)
        {
            return _contract.Calculate(hours, rate);
        }

        /// <summary>
        /// Returns the underlying ICostCalculation contract.
        /// </summary>
        internal Contracts.ICostCalculation GetSourceContract()
        {
            return _contract;
        }
    }
}
