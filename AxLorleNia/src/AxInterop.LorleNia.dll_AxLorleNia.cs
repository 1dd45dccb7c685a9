/*
 * Defines plain data holders for button, stick, trigger, wheel and device-count notifications,
 * plus one handler delegate for each holder. Every holder class is a set of public fields filled
 * by a single constructor that copies each parameter, in order, into the field of the same name,
 * with no checks and no other logic. Each delegate takes an object sender and one holder instance
 * as e, so the code that raises a notification builds the holder first and then invokes the
 * delegate with it. The holders form generic, XBox360, shuttle and switch groups, and the XBox360
 * group carries an XBox360Controller where the others carry a RemoteInformation.
 */
using System;
using System.Windows.Forms;
using LorleNia;

namespace AxLorleNia {
  /// <summary>
  /// Holder for the Detected notification: count and remote are stored exactly as given, so a zero
  /// or negative count, or a null remote, reaches handlers unchanged.
  /// </summary>
  public class _ILorleNiaAxEvents_DetectedEvent {
    public int count;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_DetectedEvent(int count, RemoteInformation remote) {
      this.count = count;
      this.remote = remote;
    }
  }

  /// <summary>
  /// Same fields as the Detected holder but a separate type, so a Removed handler cannot be
  /// attached where a Detected handler is expected.
  /// </summary>
  public class _ILorleNiaAxEvents_RemovedEvent {
    public int count;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_RemovedEvent(int count, RemoteInformation remote) {
      this.count = count;
      this.remote = remote;
    }
  }

  /// <summary>
  /// This is the only generic holder with a click count; the Down, Up, Press and Release holders
  /// below keep just command and remote.
  /// </summary>
  public class _ILorleNiaAxEvents_ClickEvent {
    public string command;
    public int nClicks;
    public RemoteInformation remote;

    /// <summary>
    /// A null command string is stored as null, and nClicks is not range-checked, so handlers that
    /// switch on command or compare nClicks must allow for both.
    /// </summary>
    public _ILorleNiaAxEvents_ClickEvent(string command, int nClicks, RemoteInformation remote) {
      this.command = command;
      this.nClicks = nClicks;
      this.remote = remote;
    }
  }

  /// <summary>
  /// The ButtonDown, ButtonUp, ButtonPress and ButtonRelease holders are identical field for field;
  /// only the type name and the delegate it pairs with tell them apart.
  /// </summary>
  public class _ILorleNiaAxEvents_ButtonDownEvent {
    public string command;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ButtonDownEvent(string command,  RemoteInformation remote) {
      this.command = command;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_ButtonUpEvent {
    public string command;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ButtonUpEvent(string command,  RemoteInformation remote) {
      this.command = command;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_ButtonPressEvent {
    public string command;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ButtonPressEvent(string command,  RemoteInformation remote) {
      this.command = command;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_ButtonReleaseEvent {
    public string command;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ButtonReleaseEvent(string command,  RemoteInformation remote) {
      this.command = command;
      this.remote = remote;
    }
  }

  /// <summary>
  /// XBox360 holders name their source with a controller instead of a RemoteInformation, so a
  /// handler that reads remote cannot be reused for this group.
  /// </summary>
  public class _ILorleNiaAxEvents_XBox360ButtonClickEvent {
    public XBox360Controller controller;
    public XBox360Button button;
    public int nClicks;

    /// <summary>
    /// Parameter order is controller, button, nClicks, with the count last, unlike the shuttle and
    /// switch click holders, which put remote after the count.
    /// </summary>
    public _ILorleNiaAxEvents_XBox360ButtonClickEvent(XBox360Controller controller,  XBox360Button button,  int nClicks) {
      this.controller = controller;
      this.button = button;
      this.nClicks = nClicks;
    }
  }

  public class _ILorleNiaAxEvents_XBox360ButtonDownEvent {
    public XBox360Controller controller;
    public XBox360Button button;

    public _ILorleNiaAxEvents_XBox360ButtonDownEvent(XBox360Controller controller,  XBox360Button button) {
      this.controller = controller;
      this.button = button;
    }
  }

  public class _ILorleNiaAxEvents_XBox360ButtonUpEvent {
    public XBox360Controller controller;
    public XBox360Button button;

    public _ILorleNiaAxEvents_XBox360ButtonUpEvent(XBox360Controller controller,  XBox360Button button) {
      this.controller = controller;
      this.button = button;
    }
  }

  public class _ILorleNiaAxEvents_XBox360ButtonPressEvent {
    public XBox360Controller controller;
    public XBox360Button button;

    public _ILorleNiaAxEvents_XBox360ButtonPressEvent(XBox360Controller controller,  XBox360Button button) {
      this.controller = controller;
      this.button = button;
    }
  }

  public class _ILorleNiaAxEvents_XBox360ButtonReleaseEvent {
    public XBox360Controller controller;
    public XBox360Button button;

    public _ILorleNiaAxEvents_XBox360ButtonReleaseEvent(XBox360Controller controller,  XBox360Button button) {
      this.controller = controller;
      this.button = button;
    }
  }

  /// <summary>
  /// value is an int, unlike the Int16 stick axes, so any range limit on a trigger reading comes
  /// from whoever constructs this holder, not from the field type.
  /// </summary>
  public class _ILorleNiaAxEvents_XBox360TriggerEvent {
    public XBox360Controller controller;
    public XBox360Trigger trigger;
    public int value;

    public _ILorleNiaAxEvents_XBox360TriggerEvent(XBox360Controller controller,  XBox360Trigger trigger,  int value) {
      this.controller = controller;
      this.trigger = trigger;
      this.value = value;
    }
  }

  public class _ILorleNiaAxEvents_XBox360StickEvent {
    public XBox360Controller controller;
    public ThumbStick stick;
    public Int16 x;
    public Int16 y;

    /// <summary>
    /// x and y are Int16, so callers holding int readings must cast; values from -32768 to 32767
    /// pass through unchanged, while an unchecked cast of 40000 stores -25536 (40000 minus 65536).
    /// </summary>
    public _ILorleNiaAxEvents_XBox360StickEvent(XBox360Controller controller,  ThumbStick stick,  Int16 x,  Int16 y) {
      this.controller = controller;
      this.stick = stick;
      this.x = x;
      this.y = y;
    }
  }

  /// <summary>
  /// Holds only controller and trigger, with no value or click count; the trigger reading travels
  /// in the Trigger holder instead.
  /// </summary>
  public class _ILorleNiaAxEvents_XBox360TriggerDblTapEvent {
    public XBox360Controller controller;
    public XBox360Trigger trigger;

    public _ILorleNiaAxEvents_XBox360TriggerDblTapEvent(XBox360Controller controller,  XBox360Trigger trigger) {
      this.controller = controller;
      this.trigger = trigger;
    }
  }

  /// <summary>
  /// Pairs the stick with a Direction rather than the x and y readings carried by the Stick holder.
  /// </summary>
  public class _ILorleNiaAxEvents_XBox360StickDblTapEvent {
    public XBox360Controller controller;
    public ThumbStick stick;
    public Direction direction;

    public _ILorleNiaAxEvents_XBox360StickDblTapEvent(XBox360Controller controller,  ThumbStick stick,  Direction direction) {
      this.controller = controller;
      this.stick = stick;
      this.direction = direction;
    }
  }

  /// <summary>
  /// Shuttle holders identify the button by a ShuttleButton value rather than by the command string
  /// used in the generic holders, and keep remote as the last parameter.
  /// </summary>
  public class _ILorleNiaAxEvents_ShuttleButtonClickEvent {
    public ShuttleButton button;
    public int nClicks;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ShuttleButtonClickEvent(ShuttleButton button,  int nClicks,  RemoteInformation remote) {
      this.button = button;
      this.nClicks = nClicks;
      this.remote = remote;
    }
  }

  /// <summary>
  /// The Down, Up, Press and Release shuttle holders share one layout, button then remote, and
  /// differ only by type.
  /// </summary>
  public class _ILorleNiaAxEvents_ShuttleButtonDownEvent {
    public ShuttleButton button;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ShuttleButtonDownEvent(ShuttleButton button,  RemoteInformation remote) {
      this.button = button;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_ShuttleButtonUpEvent {
    public ShuttleButton button;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ShuttleButtonUpEvent(ShuttleButton button,  RemoteInformation remote) {
      this.button = button;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_ShuttleButtonPressEvent {
    public ShuttleButton button;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ShuttleButtonPressEvent(ShuttleButton button,  RemoteInformation remote) {
      this.button = button;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_ShuttleButtonReleaseEvent {
    public ShuttleButton button;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ShuttleButtonReleaseEvent(ShuttleButton button,  RemoteInformation remote) {
      this.button = button;
      this.remote = remote;
    }
  }

  /// <summary>
  /// JogWheel and Ring share the same int value plus remote layout; the sign and range of value are
  /// not constrained here, so handlers see whatever the constructor received.
  /// </summary>
  public class _ILorleNiaAxEvents_ShuttleJogWheelEvent {
    public int value;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ShuttleJogWheelEvent(int value,  RemoteInformation remote) {
      this.value = value;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_ShuttleRingEvent {
    public int value;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_ShuttleRingEvent(int value,  RemoteInformation remote) {
      this.value = value;
      this.remote = remote;
    }
  }

  /// <summary>
  /// The switch button holders mirror the shuttle button holders with SwitchButton in place of
  /// ShuttleButton, including the click count before remote.
  /// </summary>
  public class _ILorleNiaAxEvents_SwitchButtonClickEvent {
    public SwitchButton button;
    public int nClicks;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_SwitchButtonClickEvent(SwitchButton button,  int nClicks,  RemoteInformation remote) {
      this.button = button;
      this.nClicks = nClicks;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_SwitchButtonDownEvent {
    public SwitchButton button;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_SwitchButtonDownEvent(SwitchButton button,  RemoteInformation remote) {
      this.button = button;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_SwitchButtonUpEvent {
    public SwitchButton button;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_SwitchButtonUpEvent(SwitchButton button,  RemoteInformation remote) {
      this.button = button;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_SwitchButtonPressEvent {
    public SwitchButton button;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_SwitchButtonPressEvent(SwitchButton button,  RemoteInformation remote) {
      this.button = button;
      this.remote = remote;
    }
  }

  public class _ILorleNiaAxEvents_SwitchButtonReleaseEvent {
    public SwitchButton button;
    public RemoteInformation remote;

    public _ILorleNiaAxEvents_SwitchButtonReleaseEvent(SwitchButton button,  RemoteInformation remote) {
      this.button = button;
      this.remote = remote;
    }
  }

  /// <summary>
  /// Uses the same Int16 x and y as the XBox360 stick holder, but the parameter order is stick, x,
  /// y, remote here versus controller, stick, x, y there, so calls cannot be copied between them
  /// without reordering.
  /// </summary>
  public class _ILorleNiaAxEvents_SwitchStickEvent {
    public ThumbStick stick;
    public Int16 x;
    public Int16 y;
    public RemoteInformation remote;

    /// <summary>
    /// The same Int16 cast rule applies: an int axis value must be cast before it is passed, and
    /// out-of-range values wrap under an unchecked cast.
    /// </summary>
    public _ILorleNiaAxEvents_SwitchStickEvent(ThumbStick stick,  Int16 x,  Int16 y,  RemoteInformation remote) {
      this.stick = stick;
      this.x = x;
      this.y = y;
      this.remote = remote;
    }
  }

  /// <summary>
  /// Like the XBox360 stick double-tap holder but with remote in place of controller, placed last.
  /// </summary>
  public class _ILorleNiaAxEvents_SwitchStickDblTapEvent {
    public ThumbStick stick;
    public Direction direction;
    public RemoteInformation remote;

    /// <summary>
    /// stick, direction and remote are stored as given; a null remote is not rejected.
    /// </summary>
    public _ILorleNiaAxEvents_SwitchStickDblTapEvent(ThumbStick stick,  Direction direction,  RemoteInformation remote) {
      this.stick = stick;
      this.direction = direction;
      this.remote = remote;
    }
  }

  /// <summary>
  /// Each delegate below pairs with exactly one holder class of the matching name. When several
  /// handlers are attached to one multicast delegate, every handler receives the same holder
  /// reference, so a change one handler makes to a public field is seen by the handlers called
  /// after it.
  /// </summary>
  public delegate void _ILorleNiaAxEvents_ButtonDownEventHandler(object sender, _ILorleNiaAxEvents_ButtonDownEvent e);
  public delegate void _ILorleNiaAxEvents_ButtonPressEventHandler(object sender, _ILorleNiaAxEvents_ButtonPressEvent e);
  public delegate void _ILorleNiaAxEvents_ButtonReleaseEventHandler(object sender, _ILorleNiaAxEvents_ButtonReleaseEvent e);
  public delegate void _ILorleNiaAxEvents_ButtonUpEventHandler(object sender, _ILorleNiaAxEvents_ButtonUpEvent e);
  public delegate void _ILorleNiaAxEvents_ClickEventHandler(object sender, _ILorleNiaAxEvents_ClickEvent e);
  public delegate void _ILorleNiaAxEvents_DetectedEventHandler(object sender, _ILorleNiaAxEvents_DetectedEvent e);
  public delegate void _ILorleNiaAxEvents_RemovedEventHandler(object sender, _ILorleNiaAxEvents_RemovedEvent e);
  public delegate void _ILorleNiaAxEvents_ShuttleButtonClickEventHandler(object sender, _ILorleNiaAxEvents_ShuttleButtonClickEvent e);
  public delegate void _ILorleNiaAxEvents_ShuttleButtonDownEventHandler(object sender, _ILorleNiaAxEvents_ShuttleButtonDownEvent e);
  public delegate void _ILorleNiaAxEvents_ShuttleButtonPressEventHandler(object sender, _ILorleNiaAxEvents_ShuttleButtonPressEvent e);
  public delegate void _ILorleNiaAxEvents_ShuttleButtonReleaseEventHandler(object sender, _ILorleNiaAxEvents_ShuttleButtonReleaseEvent e);
  public delegate void _ILorleNiaAxEvents_ShuttleButtonUpEventHandler(object sender, _ILorleNiaAxEvents_ShuttleButtonUpEvent e);
  /// <summary>
  /// JogWheel and Ring handlers have the same shape apart from the holder type, so one method
  /// cannot be attached to both without two overloads or two methods.
  /// </summary>
  public delegate void _ILorleNiaAxEvents_ShuttleJogWheelEventHandler(object sender, _ILorleNiaAxEvents_ShuttleJogWheelEvent e);
  public delegate void _ILorleNiaAxEvents_ShuttleRingEventHandler(object sender, _ILorleNiaAxEvents_ShuttleRingEvent e);
  public delegate void _ILorleNiaAxEvents_SwitchButtonClickEventHandler(object sender, _ILorleNiaAxEvents_SwitchButtonClickEvent e);
  public delegate void _ILorleNiaAxEvents_SwitchButtonDownEventHandler(object sender, _ILorleNiaAxEvents_SwitchButtonDownEvent e);
  public delegate void _ILorleNiaAxEvents_SwitchButtonPressEventHandler(object sender, _ILorleNiaAxEvents_SwitchButtonPressEvent e);
  public delegate void _ILorleNiaAxEvents_SwitchButtonReleaseEventHandler(object sender, _ILorleNiaAxEvents_SwitchButtonReleaseEvent e);
  public delegate void _ILorleNiaAxEvents_SwitchButtonUpEventHandler(object sender, _ILorleNiaAxEvents_SwitchButtonUpEvent e);
  public delegate void _ILorleNiaAxEvents_SwitchStickDblTapEventHandler(object sender, _ILorleNiaAxEvents_SwitchStickDblTapEvent e);
  public delegate void _ILorleNiaAxEvents_SwitchStickEventHandler(object sender, _ILorleNiaAxEvents_SwitchStickEvent e);
  /// <summary>
  /// The delegates are listed alphabetically rather than in the order the holder classes are
  /// declared, so look up each pair by name.
  /// </summary>
  public delegate void _ILorleNiaAxEvents_XBox360ButtonClickEventHandler(object sender, _ILorleNiaAxEvents_XBox360ButtonClickEvent e);
  public delegate void _ILorleNiaAxEvents_XBox360ButtonDownEventHandler(object sender, _ILorleNiaAxEvents_XBox360ButtonDownEvent e);
  public delegate void _ILorleNiaAxEvents_XBox360ButtonPressEventHandler(object sender, _ILorleNiaAxEvents_XBox360ButtonPressEvent e);
  public delegate void _ILorleNiaAxEvents_XBox360ButtonReleaseEventHandler(object sender, _ILorleNiaAxEvents_XBox360ButtonReleaseEvent e);
  public delegate void _ILorleNiaAxEvents_XBox360ButtonUpEventHandler(object sender, _ILorleNiaAxEvents_XBox360ButtonUpEvent e);
  public delegate void _ILorleNiaAxEvents_XBox360StickDblTapEventHandler(object sender, _ILorleNiaAxEvents_XBox360StickDblTapEvent e);
  /// <summary>
  /// The XBox360 stick handler receives raw Int16 axis values; any dead zone or scaling has to
  /// happen in the handler, since the holder applies none.
  /// </summary>
  public delegate void _ILorleNiaAxEvents_XBox360StickEventHandler(object sender, _ILorleNiaAxEvents_XBox360StickEvent e);
  public delegate void _ILorleNiaAxEvents_XBox360TriggerDblTapEventHandler(object sender, _ILorleNiaAxEvents_XBox360TriggerDblTapEvent e);
  public delegate void _ILorleNiaAxEvents_XBox360TriggerEventHandler(object sender, _ILorleNiaAxEvents_XBox360TriggerEvent e);
}
