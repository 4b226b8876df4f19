namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// The items of a <see cref="Group"/>.
	/// </summary>
	public class Items : ListbarCollection<Item>
	{
		internal Group ownerGroup;

		internal Items(Group ownerGroup)
		{
			this.ownerGroup = ownerGroup;
		}

		/// <summary>
		/// The group's position and the item's position, which make the item's ID unique in the listbar.
		/// </summary>
		internal string GroupAndItemIndex(Item item)
		{
			return this.ownerGroup.Index + "_" + this.IndexOf(item);
		}

		internal override void SetOwner(Item item, bool added)
		{
			item.ownerItems = added ? this : null;
		}
	}
}
