/*
 * A tree node for a directory object with tri-state selection, meant for data binding. Setting
 * IsSelected pushes the value down to every child. Each child reports its changes up through a
 * private event, and the parent turns the children's states into true, false or null (mixed).
 * AddChild subscribes the parent to each new child, and Dispose removes those subscriptions
 * recursively.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.DirectoryServices;
using System.DirectoryServices.AccountManagement;
using System.Linq;
using System.Runtime.CompilerServices;

namespace SSO
{
    /// <summary>
    /// AddChild falls back to DomainController for domaindns, domaincontroller and any other schema
    /// class.
    /// </summary>
    public enum OrganizationFolderType
    {
        DomainController,
        OrganizationUnit,
        SecurityGroup
    }

    public class OrganizationFolder : INotifyPropertyChanged, IDisposable
    {
        public string Name { get; set; }

        public string DistinguishedName { get; set; }

        public Guid Guid { get; set; }

        public OrganizationFolderType FolderType { get; set; }

        private bool? _isSelected;

        public bool? IsSelected
        {
            get { return _isSelected; }
            set
            {
                // A null assignment, such as a three-state checkbox cycling past its indeterminate
                // state, becomes the opposite of the current value when every child is selected.
                // For example, current true with all children true gives false. A node with no
                // children also counts as all selected.
                if (value == null)
                {
                    if (Children.Count(x => x.IsSelected == true) == Children.Count)
                        value = !IsSelected;
                }


                _isSelected = value;
                RaisePropertyChanged("IsSelected");

                NotifySelectionChanged?.Invoke(this, EventArgs.Empty);

                // Each child's setter raises its own event back to this node. This resets
                // _isSelected from the children, which now all hold the same value, so the result
                // matches.
                foreach (var child in Children)
                {
                    child.IsSelected = value;
                }
            }
        }

        public ObservableCollection<OrganizationFolder> Children { get; } = new ObservableCollection<OrganizationFolder>();

        public OrganizationFolder AddChild(DirectoryEntry entry, bool selected)
        {
            // A child whose Guid is already present is not added, and null is returned.
            if (!Children.Any(x => x.Guid == entry.Guid))
            {
                var folderType = OrganizationFolderType.DomainController;
                switch (entry.SchemaClassName.ToLower())
                {
                    case "group":
                        folderType = OrganizationFolderType.SecurityGroup;
                        break;
                    case "organizationalunit":
                        folderType = OrganizationFolderType.OrganizationUnit;
                        break;
                    case "domaindns":
                    case "domaincontroller":
                    default:
                        folderType = OrganizationFolderType.DomainController;
                        break;
                }

                // IsSelected is set before the handler below is attached, so building the child
                // does not notify this parent.
                var folder = new OrganizationFolder()
                {
                    Name = entry.Name,
                    DistinguishedName = entry.GetDistinguishedName(),
                    Guid = entry.Guid,
                    IsSelected = selected,
                    FolderType = folderType

                };

                folder.NotifySelectionChanged += ChildSelectionChanged;

                Children.Add(folder);

                // Listeners are notified under the name AddChild, which is not a property of this
                // class.
                RaisePropertyChanged("AddChild");
                return folder;
            }
            return null;
        }



        public event PropertyChangedEventHandler PropertyChanged;
        protected void RaisePropertyChanged([CallerMemberName] String propertName = "")
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertName));
        }

        /// <summary>
        /// Writes the field directly instead of the setter, so the parent's state is worked out
        /// from its children without being pushed back down. For example, children true and false
        /// make the parent null. Raising the event again carries the change up to the grandparent.
        /// </summary>
        private void ChildSelectionChanged(object sender, EventArgs e)
        {
            var folder = (OrganizationFolder)sender;

            if (folder.IsSelected == null)
            {
                _isSelected = folder.IsSelected;
            }
            else if (folder.IsSelected.Value)
            {
                if (Children.All(x => x.IsSelected != null && x.IsSelected.Value))
                    _isSelected = true;
                else
                    _isSelected = null;
            }
            else
            {
                if (Children.All(x => x.IsSelected != null && x.IsSelected.Value == false))
                    _isSelected = false;
                else
                    _isSelected = null;
            }

            NotifySelectionChanged?.Invoke(this, EventArgs.Empty);
            RaisePropertyChanged("IsSelected");
        }

        private event EventHandler NotifySelectionChanged;

        /// <summary>
        /// Detaches and disposes the whole subtree before clearing, so no node keeps a handler that
        /// points back to this node.
        /// </summary>
        public void Dispose()
        {
            foreach (var child in Children)
            {
                child.NotifySelectionChanged -= ChildSelectionChanged;
                child.Dispose();
            }

            Children.Clear();
        }
    }
}
