/*
 * Parses a small playlist XML, one clip with one annotation plus one nested playlist, into
 * MediaPlayListMemory and checks the items, clip fields and annotation it yields.
 */
using JalnoTra;
using Xunit;

// Runs without a database: an offline playlist file read into the in-memory classes.
public class InMemoryPlaylistTests
{
	[Fact]
	public void PlaylistXmlReadsIntoMemoryWithClipsPlaysAndAnnotations()
	{
		var playlist = new MediaPlayListMemory();
		playlist.CreateFromXMLString(
			"<MediaPlayList><Name>Offline</Name><Description /><InheritPermissions>True</InheritPermissions><Items>" +
			"<VideoClip><Name>Kickoff</Name><Description /><SequenceID>1</SequenceID><Annotations><Annotation ID=\"1\">" +
			"<AnnotationName>Down</AnnotationName><Value>3</Value></Annotation></Annotations><RelativePath>k.mxf</RelativePath>" +
			"<MarkIn>10</MarkIn><MarkOut>250</MarkOut><VideoSource>Endzone</VideoSource><Orientation>1</Orientation><FrameRate>29</FrameRate></VideoClip>" +
			"<MediaPlayList><Name>Drive 1</Name><Description /><SequenceID>2</SequenceID></MediaPlayList>" +
			"</Items></MediaPlayList>");

		// The two children of Items, the clip and the nested playlist, become the two entries,
		// looked up below by Name.
		Assert.Equal(2, playlist.MediaItemsMemory.Count);
		var clip = (VideoClipMemory)playlist.MediaItemsMemory["Kickoff"];
		// The text Endzone in VideoSource is read into the enum value.
		Assert.Equal(VideoSource.Endzone, clip.VideoSource);
		Assert.Equal(250, clip.MarkOut);
		Assert.Equal("3", clip.UserAnnotationsMemory.Item(0).Value);
		Assert.True(playlist.MediaItemsMemory["Drive 1"] is MediaPlayListMemory);
	}
}
