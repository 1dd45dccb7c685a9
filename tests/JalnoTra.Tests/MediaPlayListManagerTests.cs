using System;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using JalnoTra;
using Xunit;

// Needs the SQL Server stand-in: bash stubs/SqlServerStandIn/start.sh
public class MediaPlayListManagerTests
{
	const string ConnectionString = "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1";

	// JalnoTra keeps the current user in statics; the tests of one class run one at a time, each under a new user.
	static MediaPlayListManager LoggedInUser()
	{
		// A Guid in the name keeps each user, and so each Root tree, apart from every other test
		// and run; the user is saved before Load so that Load can find it.
		var manager = new MediaPlayListManager { ConnectionString = ConnectionString };
		var user = new UserGroup { Name = "user" + Guid.NewGuid().ToString("N"), IsActive = true };
		user.Save();
		manager.Load(user.Name);
		return manager;
	}

	static MediaPlayListManager Login(UserGroup user)
	{
		// Unlike LoggedInUser, this sets no ConnectionString, and it is only called after
		// LoggedInUser in the same test.
		var manager = new MediaPlayListManager();
		manager.Load(user.Name);
		return manager;
	}

	/// <summary>
	/// The new playlist is returned so callers can add children to it or pass it on as a parent.
	/// </summary>
	static MediaPlayList AddPlaylist(MediaPlayList parent, string name)
	{
		var playlist = new MediaPlayList { Name = name, Description = "" };
		parent.MediaItems.Add(playlist);
		return playlist;
	}

	/// <summary>
	/// Refresh rereads the parent's items before the lookup, so the result reflects what was stored
	/// rather than objects held in memory; a missing name gives null, which the move test relies
	/// on.
	/// </summary>
	static MediaPlayList Find(MediaPlayList parent, string name)
	{
		parent.MediaItems.Refresh();
		return (MediaPlayList)parent.MediaItems[name];
	}

	[Fact]
	public void PlaylistWithClipAndPlayReadsBackWithAnnotationsAndOverlays()
	{
		var manager = LoggedInUser();
		var week = AddPlaylist(manager.Root, "Week 1");
		var clip = new VideoClip { Name = "Kickoff", Description = "", RelativePath = "games/1.mxf", MarkIn = 10, MarkOut = 250, FrameRate = 29.97 };
		week.MediaItems.Add(clip);
		// The clip is added to its playlist before the annotation and overlay, and the overlay
		// takes clip.MediaItemID.
		clip.UserAnnotations.Add(new UserAnnotation { AnnotationName = "Down", Value = "3" });
		clip.Overlays.Add(new Overlay(0, 12, 30, new byte[] { 1, 2, 3 }, clip.MediaItemID));
		week.MediaItems.Add(new Play { Name = "Run", Description = "", RelativePath = "games/1.mxf", GameKey = 57001, PlayID = 42 });

		// Logging in again as the same user and reading Week 1 from the new Root shows the data
		// was stored, not just held in memory.
		var reloaded = Find(Login(manager.CurrentUser).Root, "Week 1");
		var items = reloaded.MediaItems.Cast<MediaItem>().ToList();
		// Items come back in the order they were added.
		Assert.Equal(new[] { "Kickoff", "Run" }, items.Select(i => i.Name));
		var readClip = (VideoClip)items[0];
		Assert.Equal(250, readClip.MarkOut);
		// FrameRate 29.97 must round-trip exactly.
		Assert.Equal(29.97, readClip.FrameRate);
		Assert.Equal("3", readClip.UserAnnotations.Item(0).Value);
		Assert.Equal(new byte[] { 1, 2, 3 }, readClip.Overlays.Item(0).Image);
		Assert.Equal(42, ((Play)items[1]).PlayID);
	}

	[Fact]
	public void MoveIntoAnotherPlaylistAndMoveIntoOwnChildFailsWithProcedureMessage()
	{
		var manager = LoggedInUser();
		var a = AddPlaylist(manager.Root, "A");
		var b = AddPlaylist(manager.Root, "B");
		// MoveHere(b, a, null, After) moves B into A; afterwards A holds B and the root no longer
		// does.
		a.MoveHere(b, a, null, NewItemLocation.After);
		Assert.NotNull(Find(a, "B"));
		Assert.Null(Find(manager.Root, "B"));

		// Moving A into B, now A's child, is refused by the procedure; the error arrives as a
		// plain Exception whose message prefixes the procedure's text with its name.
		var ex = Assert.Throws<Exception>(() => b.MoveHere(a, b, null, NewItemLocation.After));
		Assert.Equal("The following error has occurred in stored procedure p_MoveMediaItem: A playlist cannot be moved or copied into itself or one of its own playlists.", ex.Message);
	}

	[Fact]
	public void LoadingAnUnknownUserFailsWithProcedureMessage()
	{
		var manager = new MediaPlayListManager { ConnectionString = ConnectionString };
		// An unknown user gives the same message pattern, from p_GetUserInfo.
		var ex = Assert.Throws<Exception>(() => manager.Load("nobody" + Guid.NewGuid().ToString("N")));
		Assert.Equal("The following error has occurred in stored procedure p_GetUserInfo: The user was not found.", ex.Message);
	}

	[Fact]
	public void CopyKeepsTheSourceAndCopiesAnnotations()
	{
		var manager = LoggedInUser();
		var a = AddPlaylist(manager.Root, "A");
		var b = AddPlaylist(manager.Root, "B");
		var clip = new VideoClip { Name = "Punt", Description = "", RelativePath = "p.mxf" };
		a.MediaItems.Add(clip);
		clip.UserAnnotations.Add(new UserAnnotation { AnnotationName = "Yards", Value = "40" });
		// CopyHere leaves the clip in A, so A still counts 1 item, and the copy in B carries the
		// annotation.
		b.CopyHere(clip, b, true);
		Assert.Equal(1, Find(manager.Root, "A").MediaItems.Count);
		Assert.Equal("40", Find(manager.Root, "B").MediaItems["Punt"].UserAnnotations.Item(0).Value);
	}

	[Fact]
	public void DeletedClipGoesToTheRecycleBinAndRestoresToItsPlaylist()
	{
		var manager = LoggedInUser();
		var week = AddPlaylist(manager.Root, "Week");
		var clip = new VideoClip { Name = "Sack", Description = "", RelativePath = "s.mxf" };
		week.MediaItems.Add(clip);
		// Removing with true sends the clip to the recycle bin.
		week.MediaItems.Remove(clip, true);
		Assert.Equal(0, Find(manager.Root, "Week").MediaItems.Count);

		// In the bin, the clip sits in a folder named after its old playlist, with that playlist's
		// MediaItemID in parentheses, such as "Week (57)" for an id of 57.
		var binFolder = Find(Find(manager.Root, "Recycle Bin"), "Week (" + week.MediaItemID + ")");
		var deleted = binFolder.MediaItems["Sack"];
		Assert.Equal(week.MediaItemID, deleted.OriginalParentID);
		// Restore returns the id of the playlist the items went back to, and the restored clip has
		// no DeletedDate.
		Assert.Equal(week.MediaItemID, binFolder.Restore(new[] { deleted }));
		Assert.Null(Find(manager.Root, "Week").MediaItems["Sack"].DeletedDate);
	}

	[Fact]
	public void PlaylistsSentToTheRecycleBinTogetherAllMoveThere()
	{
		var manager = LoggedInUser();
		var week = AddPlaylist(manager.Root, "Week");
		var drive = AddPlaylist(manager.Root, "Drive");
		// Both playlists are removed in one call, and each must arrive in the bin.
		manager.Root.MediaItems.RemoveItems(new MediaItem[] { week, drive }, true);
		var bin = Find(manager.Root, "Recycle Bin");
		Assert.NotNull(Find(bin, "Week"));
		Assert.NotNull(Find(bin, "Drive"));
	}

	[Fact]
	public void PermissionSetForAnotherUserIsCheckedAndOwnerInheritsRootRights()
	{
		var manager = LoggedInUser();
		var other = new UserGroup { Name = "other" + Guid.NewGuid().ToString("N"), IsActive = true };
		other.Save();
		var shared = new MediaPlayList { Name = "Shared", Description = "", InheritPermissions = true };
		manager.Root.MediaItems.Add(shared);
		// Per the assertions below, the first Allow grants the other user Read and the second Deny
		// refuses Edit.
		shared.Permissions.Add(new Permission(JalnoTra.Enum.Rights.Allow, JalnoTra.Enum.Rights.Deny, JalnoTra.Enum.Rights.NotSet,
			JalnoTra.Enum.Rights.NotSet, JalnoTra.Enum.Rights.NotSet, other));

		var reloaded = Find(manager.Root, "Shared");
		Assert.True(reloaded.doesUserHavePermission(other, JalnoTra.Enum.RightTypes.Read));
		Assert.False(reloaded.doesUserHavePermission(other, JalnoTra.Enum.RightTypes.Edit));
		// The owner has no entry of its own, yet has Edit through the rights inherited from Root,
		// since the playlist inherits permissions.
		Assert.True(reloaded.doesUserHavePermission(manager.CurrentUser, JalnoTra.Enum.RightTypes.Edit));
	}

	[Fact]
	public void ExportedPlaylistImportsIntoMemory()
	{
		var manager = LoggedInUser();
		var week = AddPlaylist(manager.Root, "Week 2");
		var clip = new VideoClip { Name = "Blitz", Description = "", RelativePath = "b.mxf", MarkIn = 5, MarkOut = 9 };
		week.MediaItems.Add(clip);
		clip.UserAnnotations.Add(new UserAnnotation { AnnotationName = "Down", Value = "2" });

		var offline = new MediaPlayListMemory();
		// ExportToXML with no argument returns the XML as a string; the overload with a path
		// writes a file, as in the last test.
		offline.CreateFromXMLString(week.ExportToXML());
		var readClip = (VideoClipMemory)offline.MediaItemsMemory["Blitz"];
		Assert.Equal(9, readClip.MarkOut);
		Assert.Equal("2", readClip.UserAnnotationsMemory.Item(0).Value);
	}

	[Fact]
	public void EveryForeachOverACollectionSeesAllItsItems()
	{
		var manager = LoggedInUser();
		var shared = new MediaPlayList { Name = "Shared", Description = "", InheritPermissions = true };
		manager.Root.MediaItems.Add(shared);
		shared.Permissions.Add(new Permission(JalnoTra.Enum.Rights.Allow, JalnoTra.Enum.Rights.NotSet, JalnoTra.Enum.Rights.NotSet,
			JalnoTra.Enum.Rights.NotSet, JalnoTra.Enum.Rights.NotSet, manager.CurrentUser));
		var assignments = new UserAssignments();
		assignments.Add(new UserAssignment { User = manager.CurrentUser, Group = manager.CurrentUser });
		var overlays = new Overlays(0);
		overlays.Load(new Overlay(1, 0, 1, new byte[0], 0));
		var overlaysMemory = new OverlaysMemory(0);
		overlaysMemory.Load(new OverlayMemory(1, 0, 1, new byte[0], 0));
		var annotations = new UserAnnotations(0);
		annotations.Load(new UserAnnotation(1, "Down", "3", 0));
		var annotationsMemory = new UserAnnotationsMemory(0);
		annotationsMemory.Add(new UserAnnotationMemory(1, "Down", "3", 0));
		var definitions = new UserAnnotationDefinitions();
		definitions.Load(new UserAnnotationDefinition(1, "Down", 80));

		// A new UserGroups gets nothing added here, so the check needs it to hold groups already,
		// such as the users saved through LoggedInUser.
		foreach (IEnumerable collection in new IEnumerable[] { shared.Permissions, assignments, new UserGroups(),
			overlays, overlaysMemory, annotations, annotationsMemory, definitions })
		{
			// Each collection is enumerated twice and the second count must match the first, so
			// enumerating must neither use up nor change the collection.
			int first = collection.Cast<object>().Count();
			Assert.True(first > 0, collection.GetType().Name);
			Assert.Equal(first, collection.Cast<object>().Count());
		}
	}

	[Fact]
	public void ExportedClipKeepsFrameRateAndPlayRateDurationOnImport()
	{
		var manager = LoggedInUser();
		var week = AddPlaylist(manager.Root, "Week 3");
		var clip = new VideoClip { Name = "Option", Description = "", RelativePath = "o.mxf", MarkIn = 5, MarkOut = 90, FrameRate = 29.97 };
		week.MediaItems.Add(clip);
		// A play rate of 0.5 over marks 5 to 90 with a duration of 170, which must survive export
		// and import.
		clip.PlayRates.Add(0.5m, 5, 90, 170);
		var file = Path.GetTempFileName();
		week.ExportToXML(file);

		// Importing the file into a new playlist nests it: the exported Week 3 appears as a child
		// of Imported.
		AddPlaylist(manager.Root, "Imported").CreateFromXML(file);
		var imported = (VideoClip)Find(Find(manager.Root, "Imported"), "Week 3").MediaItems["Option"];
		Assert.Equal(29.97, imported.FrameRate);
		Assert.Equal(170, imported.PlayRates[0].Duration);

		// The same file read into memory where the decimal separator is a comma.
		var offline = new MediaPlayListMemory();
		var culture = Thread.CurrentThread.CurrentCulture;
		// de-DE uses a comma as decimal separator, so 29.97 only reads back correctly if the
		// memory import parses numbers independently of culture; finally restores the culture and
		// deletes the file.
		Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
		try { offline.CreateFromXML(file); }
		finally { Thread.CurrentThread.CurrentCulture = culture; File.Delete(file); }
		Assert.Equal(29.97, ((VideoClipMemory)offline.MediaItemsMemory["Option"]).FrameRate);
	}
}
