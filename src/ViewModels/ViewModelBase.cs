/*
 * Shared abstract base that gives view models the toolkit's property-change notification support.
 */
using CommunityToolkit.Mvvm.ComponentModel;

namespace DeltaLauncher.ViewModels;

public abstract class ViewModelBase : ObservableObject
{

}
