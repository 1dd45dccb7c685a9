// Stands in for the PowerPoint wrapper (SYRITRA.PowerPoint, also imported as NFL.PowerPoint) over PowerPoint
// automation. A presentation is a readable text file: a line "Slide" starts each slide and each text box follows
// as "  name: text". Open reads such a file (the template); the opened presentation keeps its slides and text
// boxes and, as PowerPoint would show it, writes itself after every change to FullName (the template's name with
// ".txt" in the temp folder for an untitled copy, else the file itself).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace SYRITRA.PowerPoint
{
    public enum MsoTextOrientation { msoTextOrientationHorizontal = 1 }

    public static class PowerPointWrapper
    {
        public static Application Application { get; } = new Application();
    }

    public class Application
    {
        public bool Visible { get; set; }
        public Presentations Presentations { get; } = new Presentations();
        internal static Slide Clipboard;
    }

    public class Presentations
    {
        public Presentation Open(string fileName, bool readOnly, bool untitled, bool withWindow)
        {
            var presentation = new Presentation
            {
                FullName = untitled ? Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(fileName) + ".txt") : fileName
            };
            foreach (var line in File.ReadAllLines(fileName))
            {
                if (line.StartsWith("Slide"))
                    presentation.Slides.Items.Add(new Slide(presentation));
                else if (line.StartsWith("  ") && line.Contains(": ") && presentation.Slides.Items.Count > 0)
                {
                    var sep = line.IndexOf(": ", StringComparison.Ordinal);
                    presentation.Slides.Items.Last().Shapes.Items.Add(new Shape(presentation) { mName = line.Substring(2, sep - 2), mText = line.Substring(sep + 2) });
                }
            }
            return presentation;
        }
    }

    public class Presentation
    {
        public string FullName { get; internal set; }
        public Slides Slides { get; }

        internal Presentation()
        {
            Slides = new Slides(this);
        }

        internal void Save()
        {
            File.WriteAllLines(FullName, Slides.Items.SelectMany(s => new[] { "Slide" }.Concat(s.Shapes.Items.Select(t => "  " + t.Name + ": " + t.Text))));
        }
    }

    public class Slides
    {
        private readonly Presentation mPresentation;
        internal readonly List<Slide> Items = new List<Slide>();

        internal Slides(Presentation presentation)
        {
            mPresentation = presentation;
        }

        /// <summary>Slides are numbered from 1.</summary>
        public Slide this[int index] => Items[index - 1];

        /// <summary>Inserts the copied slide as slide number index.</summary>
        public Slide Paste(int index)
        {
            var slide = new Slide(mPresentation);
            slide.Shapes.Items.AddRange(Application.Clipboard.Shapes.Items.Select(t => new Shape(mPresentation) { mName = t.Name, mText = t.Text }));
            Items.Insert(index - 1, slide);
            mPresentation.Save();
            return slide;
        }
    }

    public class Slide
    {
        private readonly Presentation mPresentation;
        public Shapes Shapes { get; }

        internal Slide(Presentation presentation)
        {
            mPresentation = presentation;
            Shapes = new Shapes(presentation);
        }

        public void Copy()
        {
            Application.Clipboard = this;
        }

        public void Delete()
        {
            mPresentation.Slides.Items.Remove(this);
            mPresentation.Save();
        }
    }

    public class Shapes
    {
        private readonly Presentation mPresentation;
        internal readonly List<Shape> Items = new List<Shape>();

        internal Shapes(Presentation presentation)
        {
            mPresentation = presentation;
        }

        /// <summary>Position and size are in points; the text file does not keep them.</summary>
        public Shape AddTextbox(MsoTextOrientation orientation, float left, float top, float width, float height)
        {
            var shape = new Shape(mPresentation) { mName = "TextBox " + (Items.Count + 1) };
            Items.Add(shape);
            mPresentation.Save();
            return shape;
        }
    }

    public class Shape
    {
        private readonly Presentation mPresentation;
        internal string mName = "", mText = "";

        internal Shape(Presentation presentation)
        {
            mPresentation = presentation;
        }

        public string Name
        {
            get => mName;
            set { mName = value; mPresentation.Save(); }
        }

        public string Text
        {
            get => mText;
            set { mText = value; mPresentation.Save(); }
        }
    }
}
