namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// The groups of an <see cref="UltraWebListbar"/>.
	/// </summary>
	public class Groups : ListbarCollection<Group>
	{
		internal UltraWebListbar listbar;

		internal Groups(UltraWebListbar listbar)
		{
			this.listbar = listbar;
		}

		internal override void SetOwner(Group group, bool added)
		{
			group.ownerGroups = added ? this : null;
		}
	}
}
