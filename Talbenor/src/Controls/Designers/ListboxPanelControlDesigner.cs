using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using System.Security.Permissions;
using Talbenor.Windows.Controls;

namespace Talbenor.Controls.Designers
{
	/// <summary>
	/// A designer class for listbox panel control designtime integration.
	/// </summary>
	[PermissionSet( SecurityAction.Demand, Name = "FullTrust" )]	
	public class ListboxPanelControlDesigner : ParentControlDesigner
	{
		#region Constants

		protected const string mStrMENU_ADD_ITEM = "Add Item...";
		protected const string mStrMENU_REMOVE_ITEM = "Remove Item...";
		protected const string mStrMENU_RENAME_ITEM = "Rename Item...";
		protected const string mStrMENU_PROMOTE_ITEM = "Promote Item";
		protected const string mStrMENU_DEMOTE_ITEM = "Demote Item";
  
		private const int LB_ADDSTRING = 0x0180;
		private const int WM_RBUTTONUP = 0x0205;
		private const int WM_LBUTTONUP = 0x0202;

		#endregion


		#region Private Data

		/// <summary>
		/// Mouse-over state is rewritten by every GetHitTest call, and WndProc and the menu
		/// handlers read it afterwards. Being over the panel and being over the listbox are kept
		/// mutually exclusive.
		/// </summary>
		protected bool mbMouseOverpanelArea;
		protected bool mbMouseOverListbox;
		/// <summary>
		/// The entry under the cursor at the last hit test, or -1 when the cursor is over no entry.
		/// The context menu handlers act on this index, not on the sender.
		/// </summary>
		protected int mnMouseOverListboxEntryIndex;
		/// <summary>
		/// The entry whose panel was last brought to the front, or -1 when there is none.
		/// </summary>
		protected int mnCurrentlyActiveListBoxIndex;

		private ListboxPanelControl mControl;
		private DesignerVerbCollection m_verbs;
        private IComponentChangeService m_changeService;
        private IDesignerHost m_designHost;
        private ISelectionService m_selectionService;

		#endregion


		#region Constructor, Destructor and Initialisation

		public ListboxPanelControlDesigner()
		{
			mbMouseOverpanelArea				= false;
			mbMouseOverListbox					= false;
			mnMouseOverListboxEntryIndex		= -1;
			mnCurrentlyActiveListBoxIndex		= -1;
		}

        /// <summary>
        /// Services and mControl are only set when the control is a ListboxPanelControl. Otherwise
        /// they stay null.
        /// </summary>
        public override void Initialize(System.ComponentModel.IComponent component)
        {
            base.Initialize(component);

            if (this.Control is ListboxPanelControl)
            {
                m_changeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));
                m_designHost = (IDesignerHost)GetService(typeof(IDesignerHost));
                m_selectionService = (ISelectionService)GetService(typeof(ISelectionService));
                // Lets splitter moves made in the designer be wrapped as their own undo step.
                // Dispose removes this handler.
                m_changeService.ComponentChanged += ComponentChanged;

                mControl = (ListboxPanelControl)this.Control;

                mControl.SplitContainer.SplitterWidth = 2;
                // The splitter is kept 2 pixels wide and movable so the list/panel split can be
                // dragged while designing.
                mControl.SplitContainer.IsSplitterFixed = false; // need to be able to resize in designer
            }
         }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                m_changeService.ComponentChanged -= ComponentChanged;
            }

            base.Dispose(disposing);
        }
		#endregion


		#region Designtime Event Handling Functions

		private void SelectionChanged(object sender, EventArgs e)
        {
        }
		private void ComponentRemoving(object sender, ComponentEventArgs e)
        {
        }
        private void ComponentChanged(object sender, ComponentChangedEventArgs e)
        {
            // Changes raised inside an open transaction are ignored. That covers the add, remove
            // and reorder operations below, so they don't open a second, splitter-named step.
            if (!m_designHost.InTransaction)
            {
                SplitContainer mRelatedSplitContainer = e.Component as SplitContainer;

                if (mRelatedSplitContainer != null)
                {
                    // Wrap the call in a designer transaction so we get one undo step
                    DesignerTransaction transaction = m_designHost.CreateTransaction("Set Splitter Distance");
                    try
                    {
                        mControl.SplitContainer.Refresh();
                   }
                    catch (Exception)
                    {
                        transaction.Cancel();
                    }
                    finally
                    {
                        transaction.Commit();
                    }
                }
            }
        }
		#endregion


		#region Add/Remove Listbox Entries Functions	
	   
		/// <summary>
		/// Re-adds an entry under the same name with a fresh designer-created panel. Promote and
		/// demote rebuild the list with this. When lbRefreshUI is false, the active index is left
		/// untouched and nothing is brought to the front.
		/// </summary>
		private void AddItem(ListBoxEntry lEntryToAdd, bool lbRefreshUI = true)
		{
			// ensure that we can do the SetPropertyValue is a Form transaction
			// Wrap the call in a designer transaction so we get one undo step for 
			// all components added by AddItem method...
			DesignerTransaction transaction = m_designHost.CreateTransaction("Add Page");
			try
			{				
				// create a new panel and add it into the active page in the splitter
				// panel at design time, this will also ensure that we get Get
				// the actual component instance back from the IDesignerHost
				Panel newPanel = (Panel)m_designHost.CreateComponent(typeof(Panel));
				ListBoxEntry newListBoxEntry = new ListBoxEntry(lEntryToAdd.EntryName, newPanel);

				newListBoxEntry.RelatedPanel = newPanel;

				while(lEntryToAdd.RelatedPanel.Controls.Count > 0)
				{
					newPanel.Controls.Add(lEntryToAdd.RelatedPanel.Controls[0]);
				}

				// add changes for mControl, otherwise won't be persisted
				m_changeService.OnComponentChanging(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"]);

				// add the new page into the list box entries array
				mControl.ListBoxItems.Add(newListBoxEntry);
		
				if (lbRefreshUI)
				{
					// ensure that the finished item is visible in the UI
					mnCurrentlyActiveListBoxIndex = mControl.ListBoxItems.Count - 1;
					mControl.ListBoxItems[mnCurrentlyActiveListBoxIndex].RelatedPanel.BringToFront();
				}
			
				m_changeService.OnComponentChanged(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"], null, null);

				// select the new form
				m_selectionService.SetSelectedComponents(new object[] { newPanel });
			}
			catch (Exception)
			{
				transaction.Cancel();
			}
			finally
			{
				transaction.Commit();
			}
		}
		
		/// <summary>
		/// Has the EventHandler signature so it can serve as a menu handler. Cancelling the dialog
		/// opens no transaction and changes nothing.
		/// </summary>
		public void AddItem(object sender, EventArgs e)
		{
			frmNewListBoxEntry newListItem = new frmNewListBoxEntry();

			newListItem.StartPosition = FormStartPosition.CenterParent;

			if(newListItem.ShowDialog(mControl) == DialogResult.OK)
			{
				// ensure that we can do the SetPropertyValue is a Form transaction
				// Wrap the call in a designer transaction so we get one undo step for 
				// all components added by AddItem method...
				DesignerTransaction transaction = m_designHost.CreateTransaction("Add Page");

				try
				{				
					// create a new panel and add it into the active page in the splitter
					// panel at design time, this will also ensure that we get Get
					// the actual component instance back from the IDesignerHost
					Panel newPanel = (Panel)m_designHost.CreateComponent(typeof(Panel));
					// The name is taken exactly as typed, and an empty name is accepted.
					ListBoxEntry newListBoxEntry = new ListBoxEntry(newListItem.EntryName, newPanel);
					
					newListBoxEntry.RelatedPanel = newPanel;

					// add changes for mControl, otherwise won't be persisted
					m_changeService.OnComponentChanging(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"]);

					// add the new page into the list box entries array
					mControl.ListBoxItems.Add(newListBoxEntry);
			
					// ensure that the finished item is visible in the UI
					mnCurrentlyActiveListBoxIndex = mControl.ListBoxItems.Count - 1;
					mControl.ListBoxItems[mnCurrentlyActiveListBoxIndex].RelatedPanel.BringToFront();
			
					m_changeService.OnComponentChanged(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"], null, null);
       
					// select the new form
					m_selectionService.SetSelectedComponents(new object[] { newPanel });
				}
				catch (Exception)
				{
					transaction.Cancel();
				}
				finally
				{
					transaction.Commit();
				}
			}
		}

		/// <summary>
		/// The mouse-up is acted on first and is then still passed to the base designer. Both click
		/// handlers depend on the mouse-over state that GetHitTest has just set.
		/// </summary>
		protected override void WndProc(ref Message m)
		{
			// adjust Wndproc behaviour to be equivalent to runtime
			if(m.Msg == WM_RBUTTONUP)
			{
				OnRightClick();
			}
			else if(m.Msg == WM_LBUTTONUP)
			{
				OnLeftClick();
			}

			base.WndProc (ref m);
		}
		#endregion


		#region Switching Between the Panel and ListBox Controls

		// test to see if the mouse is inside the panel region given the current
		// listbox index that is "highlighted" and was most recently clicked on
		protected internal bool PtIsOverPanelRegion(Point lPtInClientCoords)
		{
			if(mnCurrentlyActiveListBoxIndex >= 0)
			{
				ListBoxEntry selectedItem = (ListBoxEntry)mControl.Listbox.Items[mnCurrentlyActiveListBoxIndex];
				mbMouseOverpanelArea = selectedItem.RelatedPanel.ClientRectangle.Contains(lPtInClientCoords);
			}
			else
			{
				mbMouseOverpanelArea = mControl.SplitContainer.Panel2.ClientRectangle.Contains(lPtInClientCoords);
			}

			// can't be over panel and listbox
			if(mbMouseOverpanelArea == true)
			{
				mbMouseOverListbox = false;
			}

			return mbMouseOverpanelArea;
		}
		#endregion


		#region Context Menu Helpers

		/* This is a helper method to setup the context menu */
		private void AddContextMenuItem(ContextMenuStrip lContextMenu, string lStrMenuItemName, EventHandler lItemEventHandler)
		{
			ToolStripButton item = new ToolStripButton( lStrMenuItemName );
			item.DisplayStyle = ToolStripItemDisplayStyle.Text;

			item.Click += lItemEventHandler;
            lContextMenu.Items.Add(item);
			lContextMenu.Width = Math.Max(lContextMenu.Width, item.Width);
		}

		private void ListBoxContextMenuAddItem_Click(object sender, System.EventArgs e)
		{
			// show helper form
			this.AddItem(this, new System.EventArgs());
		}
		#endregion


		#region Remove Item Functions
		protected override void OnDragDrop(DragEventArgs de)
		{
			
			base.OnDragDrop (de);
		}
		
		// generalised so we can guarantee a single designer transaction
		private void RemoveItem(int lnIndex, bool lbRefreshUI = true)
		{
			// ensure that we have a valid index to remove
			if(lnIndex >= 0 && lnIndex < mControl.ListBoxItems.Count)
			{
				try
				{
					ListBoxEntry targetEntry = (ListBoxEntry)mControl.Listbox.Items[lnIndex];

					// need to remove the panel too...
					foreach(Control ctrl in mControl.SplitContainer.Panel2.Controls)
					{
						if(ReferenceEquals(ctrl, targetEntry.RelatedPanel))
						{
							// remove changes for mControl, otherwise won't be persisted
							m_changeService.OnComponentChanging(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"]);

							// destroy the component (and effectively remove from
							// the containing panel control...)
							m_designHost.DestroyComponent(ctrl);
							mControl.SplitContainer.Panel2.Controls.Remove(ctrl);

							// remove the component from the array...
							mControl.ListBoxItems.RemoveAt(lnIndex);

							// bring the new 'currently selected' panel to the front...
							int lnIdx = -1;
							// The panel at the same position is shown if it still exists,
							// otherwise the one before it. Example: with three entries and the
							// mouse over index 2, removing it leaves a count of 2, so index 1
							// comes to the front.
							if(mControl.ListBoxItems.Count > 0)
							{
								if(mnMouseOverListboxEntryIndex < mControl.ListBoxItems.Count)
								{
									lnIdx = mnMouseOverListboxEntryIndex;
								}
								else
								{
									lnIdx = mnMouseOverListboxEntryIndex - 1;
								}
				
								if(lnIdx != -1)
								{
									ListBoxEntry newlyActiveEntry = (ListBoxEntry)mControl.Listbox.Items[lnIdx];
									newlyActiveEntry.RelatedPanel.BringToFront();
								}
							}
							else
							{
								// An empty list means there is no active entry.
								mnMouseOverListboxEntryIndex = -1;
							}
					
							mnCurrentlyActiveListBoxIndex = lnIdx;
					
							if(lbRefreshUI)
							{
								mControl.SplitContainer.Panel2.Refresh();
							}
					
							// add changes for mControl, otherwise won't be persisted
							m_changeService.OnComponentChanged(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"], null, null);

							// Stop at the one matching panel; the Controls collection being
							// enumerated has just been changed.
							break;
						}
					}
				}
				catch(Exception ex)
				{
					MessageBox.Show(ex.ToString());
				}
			}
		}
		
		/// <summary>
		/// Acts on the entry that was under the cursor. Cancelling the confirmation leaves
		/// everything unchanged.
		/// </summary>
		private void ListBoxContextMenuRemoveItem_Click(object sender, System.EventArgs e)
		{
			if(mnMouseOverListboxEntryIndex >= 0 &&
				mnMouseOverListboxEntryIndex < mControl.ListBoxItems.Count)
			{
				ListBoxEntry targetEntry = (ListBoxEntry)mControl.Listbox.Items[mnMouseOverListboxEntryIndex];

				// ensure that the user has confirmed this operation
				DialogResult dialogResult = MessageBox.Show("Are you sure you " +
					"want to remove the \"" + targetEntry.EntryName + "\" item?", 
					"Confirm Item Removal",
					MessageBoxButtons.OKCancel);

				if(dialogResult == DialogResult.OK)
				{
					// ensure that we can do the SetPropertyValue is a Form transaction
					// Wrap the call in a designer transaction so we get one undo step
					DesignerTransaction transaction = m_designHost.CreateTransaction("Remove Listbox Item");
					try
					{
						// need to remove the panel too...
						foreach(Control ctrl in mControl.SplitContainer.Panel2.Controls)
						{
							if(ReferenceEquals(ctrl, targetEntry.RelatedPanel))
							{
								// remove changes for mControl, otherwise won't be persisted
								m_changeService.OnComponentChanging(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"]);

								// destroy the component (and effectively remove from
								// the containing panel control...)
								m_designHost.DestroyComponent(ctrl);
								mControl.SplitContainer.Panel2.Controls.Remove(ctrl);

								// remove the component from the array...
								mControl.ListBoxItems.Remove(targetEntry);

								// bring the new 'currently selected' panel to the front...
								int lnIdx = -1;
								if(mControl.ListBoxItems.Count > 0)
								{
									if(mnMouseOverListboxEntryIndex < mControl.ListBoxItems.Count)
									{
										lnIdx = mnMouseOverListboxEntryIndex;
									}
									else
									{
										lnIdx = mnMouseOverListboxEntryIndex - 1;
									}
				
									if(lnIdx != -1)
									{
										ListBoxEntry curEntry = (ListBoxEntry)mControl.Listbox.Items[lnIdx];
										curEntry.RelatedPanel.BringToFront();
									}
								}
								else
								{
									mnMouseOverListboxEntryIndex = -1;
								}
					
								mnCurrentlyActiveListBoxIndex = lnIdx;
								mControl.SplitContainer.Panel2.Refresh();
					
								// add changes for mControl, otherwise won't be persisted
								m_changeService.OnComponentChanged(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"], null, null);

								break;
							}
						}
					}
					catch(Exception ex)
					{
                        transaction.Cancel();
						MessageBox.Show(ex.ToString());
					}
                    finally
                    {
                        transaction.Commit();
                    }
				}
			}
		}	
		#endregion


		#region Rename Item Functions
		/// <summary>
		/// The dialog is reused with a rename caption and label and is prefilled with the current
		/// name. Cancel keeps the old name.
		/// </summary>
		private void ListBoxContextMenuRenameItem_Click(object sender, System.EventArgs e)
		{
			// show helper dialog
			frmNewListBoxEntry newListItem = new frmNewListBoxEntry();

			// Get the currently selected item
			ListBoxEntry selectedItem = (ListBoxEntry)mControl.Listbox.Items[mnMouseOverListboxEntryIndex];

			newListItem.StartPosition = FormStartPosition.CenterParent;
			newListItem.Text = "Rename List Item";
			newListItem.LabelInfo = "Enter the new name of the list item";
			newListItem.EntryName = selectedItem.EntryName;

			if(newListItem.ShowDialog(mControl) == DialogResult.OK)
			{
				// One undo step; the change notification has the new name persisted.
				DesignerTransaction transaction = m_designHost.CreateTransaction("Rename Listbox Item");
				PropertyDescriptor itemsProperty = TypeDescriptor.GetProperties(mControl)["ListBoxItems"];
				m_changeService.OnComponentChanging(mControl, itemsProperty);

				selectedItem.EntryName = newListItem.EntryName;
				
				// update the list box item
				mControl.Listbox.Refresh();

				m_changeService.OnComponentChanged(mControl, itemsProperty, null, null);
				transaction.Commit();
			}
		}
		#endregion


		#region Promote/Demote Item Functions
		/// <summary>
		/// Reorders by rebuilding the whole list. Copies are appended in the new order, then the
		/// originals are removed from the front. Example: A B C D, promoting index 2, appends A C B
		/// D and then drops the first four entries, leaving A C B D. Every panel is recreated, not
		/// only the two that swap.
		/// </summary>
		private void ListBoxContextMenuPromoteItem_Click(object sender, System.EventArgs e)
		{
			// Index 0 can't move up.
			if(mnMouseOverListboxEntryIndex > 0)
			{
				// ensure that we can do the SetPropertyValue is a Form transaction
				DesignerTransaction transaction = m_designHost.CreateTransaction(mStrMENU_PROMOTE_ITEM);

				// The nested AddItem transactions fall inside this one, so the whole rebuild is a
				// single undo step.
				try
				{
					// ensure that the page controls are added to the designer file data store
					m_changeService.OnComponentChanging(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"]);

					ListBoxEntry pivotItem1 = (ListBoxEntry)mControl.Listbox.Items[mnMouseOverListboxEntryIndex];
					ListBoxEntry pivotItem2 = (ListBoxEntry)mControl.Listbox.Items[mnMouseOverListboxEntryIndex-1];
					// The count is read once, because the appends below grow the list and the
					// loops must only visit the original entries.
					int lnOriginalItemCount = mControl.Listbox.Items.Count;

					// move elements around...
					for(int i=0; i<mnMouseOverListboxEntryIndex - 1; ++i)
					{
						AddItem((ListBoxEntry)mControl.Listbox.Items[i], false);
					}

					AddItem(pivotItem1, false);
					AddItem(pivotItem2, false);

					for(int i=mnMouseOverListboxEntryIndex + 1; i<lnOriginalItemCount; ++i)
					{
						AddItem((ListBoxEntry)mControl.Listbox.Items[i], false);
					}

					// The originals sit at the front, so removing index 0 once per original entry
					// drops exactly them.
					for(int i=0; i<lnOriginalItemCount; ++i)
					{
						RemoveItem(0, false);
					}

					mnMouseOverListboxEntryIndex = --mnCurrentlyActiveListBoxIndex;
					mControl.ListBoxItems[mnCurrentlyActiveListBoxIndex].RelatedPanel.BringToFront();

					m_changeService.OnComponentChanged(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"], null, null);
				}
				catch(Exception ex)
				{
                    transaction.Cancel();
					MessageBox.Show(ex.ToString());
				}
                finally
                {
                    transaction.Commit();
                }        
			}
		}

		/// <summary>
		/// Mirror of promote. Example: A B C D, demoting index 1, appends A C B D and then drops
		/// the originals.
		/// </summary>
		private void ListBoxContextMenuDemoteItem_Click(object sender, System.EventArgs e)
		{
			// The last entry can't move down.
			if(mnMouseOverListboxEntryIndex >= 0 && 
				mnMouseOverListboxEntryIndex < mControl.Listbox.Items.Count - 1)
			{
				// ensure that we can do the SetPropertyValue is a Form transaction
				DesignerTransaction transaction = m_designHost.CreateTransaction(mStrMENU_PROMOTE_ITEM);

				try
				{
					// ensure that the page controls are added to the designer file data store
					m_changeService.OnComponentChanging(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"]);

					ListBoxEntry pivotItem1 = (ListBoxEntry)mControl.Listbox.Items[mnMouseOverListboxEntryIndex];
					ListBoxEntry pivotItem2 = (ListBoxEntry)mControl.Listbox.Items[mnMouseOverListboxEntryIndex+1];
					int lnOriginalItemCount = mControl.Listbox.Items.Count;

					// move elements around...
					for(int i=0; i<mnMouseOverListboxEntryIndex; ++i)
					{
						AddItem((ListBoxEntry)mControl.Listbox.Items[i], false);
					}

					AddItem(pivotItem2, false);
					AddItem(pivotItem1, false);

					for(int i=mnMouseOverListboxEntryIndex + 2; i<lnOriginalItemCount; ++i)
					{
						AddItem((ListBoxEntry)mControl.Listbox.Items[i], false);
					}

					for(int i=0; i<lnOriginalItemCount; ++i)
					{
						RemoveItem(0, false);
					}

					mnMouseOverListboxEntryIndex = ++mnCurrentlyActiveListBoxIndex;
					mControl.ListBoxItems[mnCurrentlyActiveListBoxIndex].RelatedPanel.BringToFront();

					m_changeService.OnComponentChanged(mControl.MainPanel, TypeDescriptor.GetProperties(mControl.MainPanel)["Controls"], null, null);
				}
				catch(Exception ex)
				{
                    transaction.Cancel();
					MessageBox.Show(ex.ToString());
				}
                finally
                {
                    transaction.Commit();
                }        
			}
		}
		#endregion


		#region Status handling mouse event functions

		/// <summary>
		/// Only acts when the cursor is over the listbox. Over an entry, the full menu is shown.
		/// Promote appears only from index 1, and demote only for entries before the last one. Over
		/// empty listbox space, only Add is offered.
		/// </summary>
		protected void OnRightClick()
		{
			if(mbMouseOverListbox)
			{
				if(mnMouseOverListboxEntryIndex >= 0)
				{
					// create the context menu
					ListboxContextMenu mainContextMenu = new ListboxContextMenu();
					mainContextMenu.ShowImageMargin = false;

					// now add the items...
					AddContextMenuItem(mainContextMenu, mStrMENU_ADD_ITEM, 
						new EventHandler(this.ListBoxContextMenuAddItem_Click));

					AddContextMenuItem(mainContextMenu,mStrMENU_REMOVE_ITEM, 
						new EventHandler(this.ListBoxContextMenuRemoveItem_Click));

					AddContextMenuItem(mainContextMenu, mStrMENU_RENAME_ITEM, 
						new EventHandler(this.ListBoxContextMenuRenameItem_Click));

					// "promote" items, i.e. move them 'up' the list.
					if(mnMouseOverListboxEntryIndex >= 1)
					{
						AddContextMenuItem(mainContextMenu, mStrMENU_PROMOTE_ITEM,
							new EventHandler(this.ListBoxContextMenuPromoteItem_Click));
					}

					// "demote" items, i.e. move them 'down' the list
					if(mnMouseOverListboxEntryIndex < 
						mControl.Listbox.Items.Count - 1)
					{
						AddContextMenuItem(mainContextMenu, mStrMENU_DEMOTE_ITEM,
							new EventHandler(this.ListBoxContextMenuDemoteItem_Click));
					}

					mainContextMenu.Show( Cursor.Position );
				}
				else
				{
					ListboxContextMenu mainContextMenu = new ListboxContextMenu();
					// With AutoSize off, the width grown in AddContextMenuItem sizes the menu.
					mainContextMenu.AutoSize   = false;
					mainContextMenu.ShowImageMargin = false;

					if(mControl.Listbox.Items.Count > 0)
					{
						AddContextMenuItem(mainContextMenu, mStrMENU_ADD_ITEM, 
							new EventHandler(this.ListBoxContextMenuAddItem_Click));
						mainContextMenu.Show( Cursor.Position );
					}
					else
					{
						AddContextMenuItem(mainContextMenu, mStrMENU_ADD_ITEM, 
							new EventHandler(this.ListBoxContextMenuAddItem_Click));
						mainContextMenu.Show( Cursor.Position );
					}
				}
			}
		}
		
				
		/// <summary>
		/// Clicking an entry makes it active, shows its panel and selects that panel. Clicking
		/// empty listbox space or the panel area selects the whole control.
		/// </summary>
		protected void OnLeftClick()
		{
			if(mbMouseOverListbox)
			{
				if(mnMouseOverListboxEntryIndex >= 0)
				{
					// record this event to allow us to switch back and forth
					// between the panel contents and the listbox
					mnCurrentlyActiveListBoxIndex = mnMouseOverListboxEntryIndex;
					
					ListBoxEntry selectedItem = (ListBoxEntry)mControl.Listbox.Items[mnMouseOverListboxEntryIndex];
					selectedItem.RelatedPanel.BringToFront();
					mControl.SplitContainer.Panel2.Refresh();

					// need to monitor this event to return to the control as
					// the selection...
					m_changeService.OnComponentChanged(mControl.SplitContainer.Panel2, TypeDescriptor.GetProperties(mControl.SplitContainer.Panel2)["Controls"], null, null);
					m_selectionService.SetSelectedComponents(new object[] { selectedItem.RelatedPanel });
				}
				else
				{
					m_selectionService.SetSelectedComponents(new object[] { mControl });
				}
			}
			else if(mbMouseOverpanelArea)
			{
				m_selectionService.SetSelectedComponents(new object[] { mControl });
			}
		}
		#endregion


		#region Mouse over object identification

		/// <summary>
		/// A point on the splitter clears the listbox flag so clicks there don't act on the list.
		/// </summary>
		protected internal bool PtIsOverSplitterRegion(Point lPtInClientCoords)
		{
			bool bRet = mControl.SplitContainer.SplitterRectangle.Contains(lPtInClientCoords);

			if(bRet)
			{
				mbMouseOverListbox = false;
			}

			return bRet;
		}

		protected bool PtIsOverListBox(Point lPtInClientCoords)
		{
			mbMouseOverListbox = mControl.Listbox.ClientRectangle.Contains(lPtInClientCoords);
			return mbMouseOverListbox;
		}


		/// <summary>
		/// IndexFromPoint gives -1 when no entry is at the point. The flag is only set on a hit and
		/// is not cleared here.
		/// </summary>
		protected internal int GetIndexFromMouseLocation(Point lPtInClientCoords)
		{
			mnMouseOverListboxEntryIndex = mControl.Listbox.IndexFromPoint(lPtInClientCoords);

			// check that we actually set a valid index
			if(mnMouseOverListboxEntryIndex >= 0)
			{
				mbMouseOverListbox = true;
			}

			return mnMouseOverListboxEntryIndex;
		}

		/// <summary>
		/// Returning true makes the designer pass mouse messages to the control instead of treating
		/// them as design-surface drags. The order matters because each test updates the mouse-over
		/// state that WndProc reads. The point arrives in screen coordinates.
		/// </summary>
		protected override bool GetHitTest(Point point)
		{
			Point  lPtInClientCoords = Control.PointToClient(point);

			// see if we hit a listbox subitem
			if(GetIndexFromMouseLocation(lPtInClientCoords) >= 0)
				return true;
	
			// listbox control
			if(PtIsOverListBox(lPtInClientCoords))
				return true;

			// splitter control
			if(PtIsOverSplitterRegion(lPtInClientCoords))
				return true;

			// test if we're over the panel (otherwise there are odd update issues to workaround...)
			if(PtIsOverPanelRegion(lPtInClientCoords))
				return true;

			return base.GetHitTest(point);
		}		
		#endregion
	}

	/*===========================================================================================================
		Context Menus
	===========================================================================================================*/
	/* ListboxContextMenu */

	[System.ComponentModel.ToolboxItem(false)]
	[System.ComponentModel.DesignTimeVisible(false)]
	public class ListboxContextMenu : ContextMenuStrip
	{
		public ListboxContextMenu() : base()
		{
		}
		
		private void InitializeComponent()
		{
			this.SuspendLayout();

			this.ResumeLayout(false);
		}
	}
	/* End of ListboxContextMenu definition */
}
