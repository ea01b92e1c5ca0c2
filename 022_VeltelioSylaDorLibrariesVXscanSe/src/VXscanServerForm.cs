/*
 * Runs a small window that serves one TCP client on loopback port 2013 and links it to the
 * VXelements scanner API. The constructor starts listening. accept_handler takes the client, stops
 * the listener, attaches the scanner events and begins one-byte reads. read_handler collects the
 * bytes into newline-ended command lines for process_read. Replies mix ASCII text lines with
 * binary values from m_bin_writer on the same stream, so a client must read both in the order each
 * method writes them. Scanner events and socket callbacks arrive on other threads and move to the
 * UI thread before writing; when the client closes, the events are detached and a new listener
 * waits.
 */
using Veltelio.SylaDor.Libraries.VXscanServer.Properties;
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Windows.Forms;
using VXelementsApi;
using VXelementsApi.Types;
using System.Diagnostics;

namespace Veltelio.SylaDor.Libraries.VXscanServer
{
	public class VXscanServerForm : Form
	{
		/// <summary>
		/// Receive chunk for the socket. Each read takes a single byte, so binary command arguments
		/// stay in the stream, and appends it as ASCII to m_string_builder until a full line is present.
		/// </summary>
		private byte[] m_buffer = new byte[m_buffer_size];
		/// <summary>
		/// True from a successful attach_vxelements_events until detach_from_vxelements_events.
		/// process_read ignores every command except StartVx while it is false.
		/// </summary>
		private bool m_attached;
		/// <summary>
		/// Set once a client is accepted and cleared by listen. listen reads it first to close the
		/// previous client's stream and socket.
		/// </summary>
		private bool m_connected;
		/// <summary>
		/// The invokers are kept in fields so that detach passes RemoveEvent the same instances
		/// that attach gave to AddEvent.
		/// </summary>
		private VXeventInvoker m_scan_started_event_invoker;
		private VXeventInvoker m_scan_stopped_event_invoker;
		private VXeventInvoker m_scan_changed_event_invoker;
		private VXeventInvoker m_active_probe_changed_event_invoker;
		private VXeventInvoker m_probes_changed_event_invoker;
		private VXeventInvoker m_status_changed_event_invoker;
		private VXeventInvoker m_probe_position_changed_event_invoker;
		private VXeventInvoker m_validate_button_clicked_event_invoker;
		private VXeventInvoker m_validate_button_long_clicked_event_invoker;
		private VXeventInvoker m_cancel_button_clicked_event_invoker;
		private VXeventInvoker m_cancel_button_long_clicked_event_invoker;
		private VXprobe.SingleProbingMeasurementEventInvoker m_single_probing_measurement_event_invoker;
		private VXprobe.MultipleProbingMeasurementsEventInvoker m_multiple_probing_measurements_event_invoker;
		private TcpListener m_listener;
		private TcpClient m_client;
		private NetworkStream m_net_stream;
		private BinaryWriter m_bin_writer;
		private BinaryReader m_bin_reader;
		/// <summary>
		/// Holds received text that has no newline yet; read_handler removes each complete line
		/// after processing it.
		/// </summary>
		private StringBuilder m_string_builder = new StringBuilder();
		private Stopwatch m_stop_watch;
		private const int m_buffer_size = 1;
		/// <summary>
		/// Stopwatch milliseconds at the last position event that filter let through.
		/// </summary>
		private long m_position_ticks;
		/// <summary>
		/// Stopwatch milliseconds at the last measurement event that filter let through; it is kept
		/// apart from the position mark so neither kind throttles the other.
		/// </summary>
		private long m_measure_ticks;
		private System.ComponentModel.IContainer components;

		public VXscanServerForm()
		{
			// The form starts listening while it is being built, so a client can connect before
			// the window is shown.
			initialize_component();

			listen();
		}

		private void connect_vxelements()
		{
			try
			{
				// If Connect throws, m_attached stays false, and process_read then reports a
				// failed start to the client.
				ApiManager.Connect();

				if (!m_attached)
				{
					attach_vxelements_events();
				}
			}
			catch (VXelementsException e)
			{
				string text = e.Message;
				string caption = "Failed to connect to VXelementsApi";
				MessageBox.Show(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Hand);
			}
		}

		private void attach_vxelements_events()
		{
			// Both guards make repeat calls harmless: nothing is added twice while attached, and
			// nothing is attached without a live API connection.
			if (ApiManager.IsConnected && !m_attached)
			{
				m_scan_started_event_invoker =
					new VXeventInvoker(vxscan_scan_started_event);
				
				m_scan_stopped_event_invoker =
					new VXeventInvoker(vxscan_scan_stopped_event);
				
				m_scan_changed_event_invoker =
					new VXeventInvoker(vxscan_scan_changed_event);
				
				m_active_probe_changed_event_invoker =
					new VXeventInvoker(vxprobe_active_probe_changed_event);
				
				m_probes_changed_event_invoker =
					new VXeventInvoker(vxprobe_probes_changed_event);
				
				m_status_changed_event_invoker =
					new VXeventInvoker(vxprobe_status_changed_event);
				
				m_probe_position_changed_event_invoker =
					new VXeventInvoker(vxprobe_probe_position_changed_event);
				
				m_validate_button_clicked_event_invoker =
					new VXeventInvoker(vxprobe_validate_button_clicked_event);
				
				m_validate_button_long_clicked_event_invoker =
					new VXeventInvoker(vxprobe_validate_button_long_clicked_event);
				
				m_cancel_button_clicked_event_invoker =
					new VXeventInvoker(vxprobe_cancel_button_clicked_event);
				
				m_cancel_button_long_clicked_event_invoker =
					new VXeventInvoker(vxprobe_cancel_button_long_clicked_event);
				
				m_single_probing_measurement_event_invoker =
					new VXprobe.SingleProbingMeasurementEventInvoker(vxprobe_single_probing_measurement_event);
				
				m_multiple_probing_measurements_event_invoker =
					new VXprobe.MultipleProbingMeasurementsEventInvoker(vxprobe_multiple_probing_measurements_event);
				
				// Added with the scanner events so that a lost API connection detaches them and
				// tells the client.
				ApiManager.Disconnected +=
					new ApiManager.EventHandler(api_disconnected);
				
				ApiManager.VXelements.VXscan.ScanStartedEvent.AddEvent(
					m_scan_started_event_invoker);
				
				ApiManager.VXelements.VXscan.ScanStoppedEvent.AddEvent(
					m_scan_stopped_event_invoker);
				
				ApiManager.VXelements.VXscan.ScanChangedEvent.AddEvent(
					m_scan_changed_event_invoker);
				
				ApiManager.VXelements.VXprobe.ActiveProbeChangedEvent.AddEvent(
					m_active_probe_changed_event_invoker);
				
				ApiManager.VXelements.VXprobe.ProbesChangedEvent.AddEvent(
					m_probes_changed_event_invoker);
				
				ApiManager.VXelements.VXprobe.StatusChangedEvent.AddEvent(
					m_status_changed_event_invoker);
				
				ApiManager.VXelements.VXprobe.ProbePositionChangedEvent.AddEvent(
					m_probe_position_changed_event_invoker);
				
				ApiManager.VXelements.VXprobe.ValidateButtonClickedEvent.AddEvent(
					m_validate_button_clicked_event_invoker);
				
				ApiManager.VXelements.VXprobe.ValidateButtonLongClickedEvent.AddEvent(
					m_validate_button_long_clicked_event_invoker);
				
				ApiManager.VXelements.VXprobe.CancelButtonClickedEvent.AddEvent(
					m_cancel_button_clicked_event_invoker);
				
				ApiManager.VXelements.VXprobe.CancelButtonLongClickedEvent.AddEvent(
					m_cancel_button_long_clicked_event_invoker);
				
				ApiManager.VXelements.VXprobe.SingleProbingMeasurementEvent.
					AddEvent(m_single_probing_measurement_event_invoker);
				
				ApiManager.VXelements.VXprobe.MultipleProbingMeasurementsEvent.
					AddEvent(m_multiple_probing_measurements_event_invoker);

				// Set only after every AddEvent succeeded, so an exception partway through leaves
				// the flag false.
				m_attached = true;
			}
		}

		/// <summary>
		/// The flag is cleared even when the API is no longer connected, so a later StartVx
		/// attaches again; the Disconnected handler goes too, so a later attach adds it only once.
		/// </summary>
		private void detach_from_vxelements_events()
		{
			// Runs before the connection check so the handler is removed even after the API has
			// gone.
			ApiManager.Disconnected -=
				new ApiManager.EventHandler(api_disconnected);

			if (ApiManager.IsConnected && m_attached)
			{
				ApiManager.VXelements.VXscan.ScanStartedEvent.RemoveEvent(
					m_scan_started_event_invoker);

				ApiManager.VXelements.VXscan.ScanStoppedEvent.RemoveEvent(
					m_scan_stopped_event_invoker);

				ApiManager.VXelements.VXscan.ScanChangedEvent.RemoveEvent(
					m_scan_changed_event_invoker);

				ApiManager.VXelements.VXprobe.ActiveProbeChangedEvent.RemoveEvent(
					m_active_probe_changed_event_invoker);

				ApiManager.VXelements.VXprobe.ProbesChangedEvent.RemoveEvent(
					m_probes_changed_event_invoker);

				ApiManager.VXelements.VXprobe.StatusChangedEvent.RemoveEvent(
					m_status_changed_event_invoker);

				ApiManager.VXelements.VXprobe.ProbePositionChangedEvent.RemoveEvent(
					m_probe_position_changed_event_invoker);

				ApiManager.VXelements.VXprobe.ValidateButtonClickedEvent.RemoveEvent(
					m_validate_button_clicked_event_invoker);

				ApiManager.VXelements.VXprobe.ValidateButtonLongClickedEvent.RemoveEvent(
					m_validate_button_long_clicked_event_invoker);

				ApiManager.VXelements.VXprobe.CancelButtonClickedEvent.RemoveEvent(
					m_cancel_button_clicked_event_invoker);

				ApiManager.VXelements.VXprobe.CancelButtonLongClickedEvent.RemoveEvent(
					m_cancel_button_long_clicked_event_invoker);

				ApiManager.VXelements.VXprobe.SingleProbingMeasurementEvent.
					RemoveEvent(m_single_probing_measurement_event_invoker);

				ApiManager.VXelements.VXprobe.MultipleProbingMeasurementsEvent.
					RemoveEvent(m_multiple_probing_measurements_event_invoker);
			}
			
			m_attached = false;
		}

		private void api_disconnected()
		{
			detach_from_vxelements_events();

			// The client sees this line and must send StartVx again before other commands act.
			send_message("Vx Elements detached.\n");
		}

		private void vxscan_scan_started_event()
		{
		}
		
		private void vxscan_scan_stopped_event()
		{
			// The same stop event covers both outcomes; whether scan data exists tells a finished
			// scan from a cancelled one.
			if (ApiManager.VXelements.VXscan.IsScanAvailable)
			{
				send_message("Scan Data Available.\n");
			}
			else
			{
				send_message("Scan Cancelled.\n");
			}
		}

		private void vxscan_scan_changed_event()
		{
		}

		private void vxprobe_active_probe_changed_event()
		{
			send_active();
		}

		private void vxprobe_probes_changed_event()
		{
			// The list goes first and the active probe second, so the client gets the full set
			// before the selection inside it.
			send_probes();
			send_active();
		}

		private void vxprobe_status_changed_event()
		{
		}

		private void vxprobe_probe_position_changed_event()
		{
			// Position updates can come in a fast stream; filter drops those within 250 ms of the
			// last one sent.
			if (filter(true))
			{
				return;
			}

			update_position();
		}

		private void vxprobe_validate_button_clicked_event()
		{
			send_message("Short OK Button Click\n");
		}

		private void vxprobe_validate_button_long_clicked_event()
		{
			send_message("Long OK Button Click\n");
		}

		private void vxprobe_cancel_button_clicked_event()
		{
			send_message("Short Cancel Button Click\n");
		}

		private void vxprobe_cancel_button_long_clicked_event()
		{
			send_message("Long Cancel Button Click\n");
		}

		private void vxprobe_single_probing_measurement_event(Point3dFloat position, Point3dFloat direction, VXprobe.MeasureMode mode)
		{
			if (filter(false))
			{
				return;
			}

			add_single_measurement(position, direction, mode);
		}

		private void vxprobe_multiple_probing_measurements_event(float[,] positions, float[,] directions, VXprobe.MeasureMode mode)
		{
			if (filter(false))
			{
				return;
			}

			add_multiple_measurements(positions, directions, mode);
		}

		/// <summary>
		/// Returns true when the event should be dropped. Example: a position event accepted at
		/// 1000 ms sets the mark to 1000; one at 1100 ms gives 100 &lt; 250 and is dropped; one at
		/// 1260 ms gives 260, passes, and moves the mark to 1260. Measurement events use their own
		/// mark the same way.
		/// </summary>
		private bool filter(bool positional)
		{
			long elapsed = m_stop_watch.ElapsedMilliseconds;

			// On a negative reading the stopwatch and both marks are cleared and the event is let
			// through.
			if (elapsed < 0)//Check for rollover
			{
				m_stop_watch.Reset();
				m_position_ticks = 0L;
				m_measure_ticks = 0L;
				return false;
			}

			if (positional)
			{
				if ((elapsed - m_position_ticks) < 250L)//Ignore positional events occuring faster than 4fps
				{
					return true;
				}

				m_position_ticks = elapsed;
				return false;
			}

			if ((elapsed - m_measure_ticks) < 250L)//Ignore measure events occuring faster than 4fps
			{
				return true;
			}

			m_measure_ticks = elapsed;
			return false;
		}

		private void send_message(string msg)
		{
			// Socket callbacks and scanner events call this from other threads; Invoke waits, so
			// text keeps its order relative to binary written later on the UI thread.
			if (InvokeRequired)
			{
				Invoke(new MethodInvoker(
					() =>
					{
						send_message(msg);
					}));

				return;
			}

			// Every text reply is ASCII and, by the callers' strings, ends in a newline, which is
			// what lets a client split the text from the binary data around it.
			byte[] b = Encoding.ASCII.GetBytes(msg);

			m_net_stream.Write(b, 0, b.Length);
		}

		private void listen()
		{
			if (m_connected)
			{
				m_net_stream.Close();
				m_client.Close();
			}

			// Only the local machine can connect. A new listener is made each time, since
			// accept_handler stops the previous one after its single client.
			m_listener = new TcpListener(IPAddress.Loopback, 2013);

			m_listener.Start();

			m_listener.BeginAcceptTcpClient(
				new AsyncCallback(accept_handler), m_listener);

			// Cleared after the close above and after the accept has started; accept_handler sets
			// it again.
			m_connected = false;
		}

		private void accept_handler(IAsyncResult iar)
		{
			// The listener is stopped right after the accept, so a second client cannot connect
			// until this one leaves.
			m_client = m_listener.EndAcceptTcpClient(iar);

			m_listener.Stop();

			m_net_stream = m_client.GetStream();

			// Strings go out length-prefixed in UTF-16 through the writer; the reader expects
			// command arguments in the same form.
			m_bin_writer = new BinaryWriter(m_net_stream, Encoding.Unicode);

			m_bin_reader = new BinaryReader(m_net_stream, Encoding.Unicode);

			// A fresh stopwatch per connection gives filter its time base; the marks of the last
			// connection go with the old one.
			m_stop_watch = new Stopwatch();

			m_position_ticks = 0L;

			m_measure_ticks = 0L;

			m_stop_watch.Start();

			m_connected = true;

			// The events were detached when the last client went; they come back while the
			// scanner program is still connected.
			attach_vxelements_events();

			send_message("Connected.\n");

			// Reading begins only after the greeting, so "Connected." is always the first text the
			// client receives.
			start_read();
		}

		private void read_handler(IAsyncResult iar)
		{
			// Runs on a thread-pool thread for each completed one-byte read and restarts the read
			// at its end, so only one read is outstanding at a time.
			if (m_net_stream.CanRead)
			{
				int count;

				try
				{
					// A reset connection raises IOException here; it is handled the same as a
					// clean close.
					count = m_net_stream.EndRead(iar);
				}
				catch (IOException)
				{
					count = 0;
				}

				// Zero bytes means the peer closed. The events are detached so nothing writes to
				// the dead stream, and listen waits for the next client.
				if (count == 0)
				{
					detach_from_vxelements_events();

					m_net_stream.Dispose();

					listen();

					return;
				}

				m_string_builder.Append(Encoding.ASCII.GetString(
					m_buffer, 0, count));

				// Takes off each complete line, newline included. Example: with "Get Mode\nGe"
				// buffered, "Get Mode\n" goes to process_read and "Ge" waits for more bytes.
				for (; ;)
				{
					string s = m_string_builder.ToString();

					int newline_index = s.IndexOf('\n');

					if (newline_index == -1)
					{
						break;
					}

					int line_length = newline_index + 1;

					string msg = s.Substring(0, line_length);

					// process_read may read binary arguments straight from the stream; this
					// happens before start_read, so those bytes never reach the buffer.
					process_read(msg);

					m_string_builder.Remove(0, line_length);
				}

				// Runs after the line loop so the next byte is read only once the current command
				// and its arguments are used up.
				start_read();
			}
		}

		private void start_read()
		{
			m_net_stream.BeginRead(m_buffer, 0, m_buffer_size,
				new AsyncCallback(read_handler), null);
		}

		/// <summary>
		/// Commands match by substring, so the order of the checks decides which branch a line
		/// takes. StartVx is accepted at any time; every other command is ignored until the scanner
		/// events are attached.
		/// </summary>
		private void process_read(string str)
		{
			// StartVx connects and attaches, then sends the probe list and the active probe; a
			// second StartVx only gets a reply.
			if (str.Contains("StartVx"))
			{
				if (!m_attached)
				{
					send_message("Starting Vx Elements...\n");

					connect_vxelements();

					if (m_attached)
					{
						send_message("Vx Elements started.\n");

						send_probes();

						send_active();
					}
					else
					{
						send_message("Failed to start and attach to Vx Elements!\n");
					}
				}
				else
				{
					send_message("Vx Elements already started.\n");
				}
			}
			else if (m_attached)
			{
				if (str.Contains("Activate Probe"))
				{
					// The argument comes right after the command line as a UTF-16, length-prefixed
					// string from a BinaryWriter.
					string name = m_bin_reader.ReadString();

					ApiManager.VXelements.VXprobe.ActivateProbe(name);
				}
				else if (str.Contains("Add Probe"))
				{
					// The argument order is fixed: a string name, a 4-byte float diameter, then a
					// one-byte boolean.
					string name = m_bin_reader.ReadString();

					float diameter = m_bin_reader.ReadSingle();

					bool bent = m_bin_reader.ReadBoolean();

					ApiManager.VXelements.VXprobe.AddProbe(
						name, diameter, bent);
				}
				else if (str.Contains("Remove Probe"))
				{
					string name = m_bin_reader.ReadString();

					ApiManager.VXelements.VXprobe.RemoveProbe(name);
				}
				else if (str.Contains("Rename Probe"))
				{
					// The current name is read first, then the new one.
					string old_name = m_bin_reader.ReadString();

					string new_name = m_bin_reader.ReadString();

					ApiManager.VXelements.VXprobe.RenameProbe(old_name, new_name);
				}
				else if (str.Contains("Calibrate Probe"))
				{
					ApiManager.VXelements.VXprobe.CalibrateProbe();
				}
				else
				{
					// Every command that is not a probe command turns on each supported scan type
					// before the mode or data request is handled.
					if (ApiManager.VXelements.VXscan.IsSurfaceScanSupported)
					{
						ApiManager.VXelements.VXscan.SurfaceScanEnabled = true;
					}

					if (ApiManager.VXelements.VXscan.IsPointScanSupported)
					{
						ApiManager.VXelements.VXscan.PointScanEnabled = true;
					}

					// The mode checks come before the Scan check. A line such as "Surface Mode" is
					// handled here and never starts a scan.
					if (str.Contains("Surface Mode"))
					{
						if (ApiManager.VXelements.VXscan.IsSurfaceScanSupported)
						{
							ApiManager.VXelements.
								VXscan.ScanMode = VXscan.ScanMode.Surface;

							send_message("Surface Mode Set.\n");
						}
					}
					else if (str.Contains("Points Mode"))
					{
						if (ApiManager.VXelements.VXscan.IsPointScanSupported)
						{
							ApiManager.VXelements.
								VXscan.ScanMode = VXscan.ScanMode.Points;

							send_message("Points Mode Set.\n");
						}
					}
					else if (str.Contains("Scan"))
					{
						send_message("Vx Elements is about to scan.\n");
						//Just start scanning and return immediately.
						ApiManager.VXelements.VXscan.ShowScanWindow(true);
					}
					else if (ApiManager.VXelements.VXscan.IsScanAvailable)
					{
						if (InvokeRequired)
						{
							// Runs this method again on the UI thread and waits, so the binary
							// data below is written there, in order with send_message.
							Invoke(new MethodInvoker(() => process_read(str)));
							return;
						}

						VXscan.ScanMode mode = ApiManager.VXelements.VXscan.ScanMode;

						if (str.Contains("Get Mode"))
						{
							if (mode == VXscan.ScanMode.Points)
							{
								send_message("Current Mode = Points.\n");
							}
							else
							{
								send_message("Current Mode = Surface.\n");
							}
						}
						// Points
						else if (mode == VXscan.ScanMode.Points)
						{
							if (str.Contains("Get Points"))
							{
								float[,] vertex = ApiManager.VXelements.VXscan.
									PointsModel.Vertex;
								
								float[,] normal = ApiManager.VXelements.VXscan.
									PointsModel.Normal;

								int vertex_count = vertex.GetLength(0);

								int normal_count = normal.GetLength(0);

								string msg = string.Format(
									"Point Count = {0}, {1}\n", vertex_count, normal_count);

								send_message(msg);

								// Only the vertex count goes out as binary. The loop below reads
								// the normals with the same index, one normal per vertex.
								m_bin_writer.Write(vertex_count);

								// The text line shows only the first point; the full data follows
								// in binary.
								msg = string.Format(
									"Point Data [{0}] = X {1}, Y {2}, Z {3}, I {4}, J {5}, K {6}\n",
									0, vertex[0, 0], vertex[0, 1],
									vertex[0, 2], normal[0, 0],
									normal[0, 1], normal[0, 2]);

								send_message(msg);

								// Each point is six 4-byte floats: X, Y, Z, then the normal I, J,
								// K. Example: 100 points give 2400 bytes after the 4-byte count.
								for (int i = 0; i < vertex_count; ++i)
								{
									m_bin_writer.Write(vertex[i, 0]);
									m_bin_writer.Write(vertex[i, 1]);
									m_bin_writer.Write(vertex[i, 2]);

									m_bin_writer.Write(normal[i, 0]);
									m_bin_writer.Write(normal[i, 1]);
									m_bin_writer.Write(normal[i, 2]);
								}

								send_message("Points Sent!\n");
							}
						}
						// Surface
						else
						{
							if (str.Contains("Get Triangles"))
							{
								uint[,] triangle = ApiManager.VXelements.
									VXscan.TriangleModel.Triangles;
								
								int triangle_count = triangle.GetLength(0);

								string msg = string.Format(
									"Triangle Count = {0}\n", triangle_count);

								send_message(msg);

								// Binary layout: a 4-byte count, then three unsigned 4-byte
								// indices per triangle. These appear to index the node list sent
								// for Get Nodes.
								m_bin_writer.Write(triangle_count);

								msg = string.Format(
									"Triangle Data [{0}] = {1}, {2}, {3}\n",
									0, triangle[0, 0],
									triangle[0, 1], triangle[0, 2]);

								send_message(msg);

								for (int i = 0; i < triangle_count; ++i)
								{
									m_bin_writer.Write(triangle[i, 0]);
									m_bin_writer.Write(triangle[i, 1]);
									m_bin_writer.Write(triangle[i, 2]);
								}

								send_message("Triangles Sent!\n");
							}
							else if (str.Contains("Get Nodes"))
							{
								float[,] vertex = ApiManager.VXelements.VXscan.
									TriangleModel.Vertex;
								
								float[,] normal = ApiManager.VXelements.VXscan.
									TriangleModel.Normal;

								int vertex_count = vertex.GetLength(0);

								int normal_count = normal.GetLength(0);

								string msg = string.Format(
									"Node Count = {0}, {1}\n", vertex_count, normal_count);

								send_message(msg);

								m_bin_writer.Write(vertex_count);

								msg = string.Format(
									"Node Data [{0}] = X {1}, Y {2}, Z {3}, I {4}, J {5}, K {6}\n",
									0, vertex[0, 0], vertex[0, 1],
									vertex[0, 2], normal[0, 0],
									normal[0, 1], normal[0, 2]);

								send_message(msg);

								// Same layout as Get Points: six floats per node, position first,
								// then normal.
								for (int i = 0; i < vertex_count; ++i)
								{
									m_bin_writer.Write(vertex[i, 0]);
									m_bin_writer.Write(vertex[i, 1]);
									m_bin_writer.Write(vertex[i, 2]);

									m_bin_writer.Write(normal[i, 0]);
									m_bin_writer.Write(normal[i, 1]);
									m_bin_writer.Write(normal[i, 2]);
								}

								send_message("Nodes Sent!\n");
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// With no active probe only text is sent. Otherwise the text line is followed by the name,
		/// diameter, bent flag and calibrated flag in binary, and then "Probe Updated.".
		/// </summary>
		private void send_active()
		{
			if (InvokeRequired)
			{
				// BeginInvoke does not wait, so the event thread that calls this is not blocked by
				// the socket write.
				BeginInvoke(new MethodInvoker(send_active));
				return;
			}

			VXprobe.IProbeInformation active = ApiManager.VXelements.VXprobe.ActiveProbe;

			string msg = "No Probe\n";

			if (active == null)
			{
				send_message(msg);

				send_message("Probe Updated.\n");
				
				return;
			}

			msg = string.Format(
				"Active Probe = Name: {0}, Diameter: {1}, Bent: {2}, Calibrated {3}\n",
				active.Name, active.Diameter, active.IsBent, active.IsCalibrated);

			send_message(msg);

			// The same field order as the text line above; the client reads these four values
			// before the closing text line.
			m_bin_writer.Write(active.Name);

			m_bin_writer.Write(active.Diameter);

			m_bin_writer.Write(active.IsBent);

			m_bin_writer.Write(active.IsCalibrated);

			send_message("Probe Updated.\n");
		}

		private void send_probes()
		{
			if (InvokeRequired)
			{
				BeginInvoke(new MethodInvoker(send_probes));
				return;
			}

			VXprobe.IProbeInformation[] probes = ApiManager.VXelements.VXprobe.Probes;

			// The count is written in binary even when it is zero, so a client can always read it
			// after the "Probe Count" line.
			int count = probes.GetLength(0);

			string msg = string.Format("Probe Count = {0}\n", count);

			send_message(msg);

			m_bin_writer.Write(count);

			if (count == 0)
			{
				// The empty case closes with "Probe Updated." while the normal path closes with
				// "Probes Updated."; a client waiting for the end of the list must accept both.
				send_message("Probe Updated.\n");
				
				return;
			}

			msg = string.Format(
				"Probe Data [{0}] = Name: {1}, Diameter: {2}, Bent: {3}, Calibrated {4}\n",
				0, probes[0].Name, probes[0].Diameter,
				probes[0].IsBent, probes[0].IsCalibrated);

			send_message(msg);

			// Each probe is a length-prefixed string name, then diameter, bent flag and calibrated
			// flag, in the same order as send_active.
			for (int i = 0; i < count; ++i)
			{
				m_bin_writer.Write(probes[i].Name);

				m_bin_writer.Write(probes[i].Diameter);

				m_bin_writer.Write(probes[i].IsBent);

				m_bin_writer.Write(probes[i].IsCalibrated);
			}

			send_message("Probes Updated.\n");
		}

		private void update_position()
		{
			if (InvokeRequired)
			{
				BeginInvoke(new MethodInvoker(update_position));
				return;
			}

			// Nothing at all is sent while the probe is hidden, even though filter has already
			// counted the event.
			if (ApiManager.VXelements.VXprobe.IsProbeVisible)
			{
				Point3dFloat position = ApiManager.VXelements.VXprobe.CurrentProbePosition;

				Point3dFloat direction = ApiManager.VXelements.VXprobe.CurrentProbeDirection;

				string msg = string.Format(
					"Position Data = X {0}, Y {1}, Z {2}, I {3}, J {4}, K {5}\n",
					position.X, position.Y, position.Z,
					direction.X, direction.Y, direction.Z);

				send_message(msg);

				// Six floats follow the text line with no closing text, so the client must read
				// exactly 24 bytes after a "Position Data" line.
				m_bin_writer.Write(position.X);
				m_bin_writer.Write(position.Y);
				m_bin_writer.Write(position.Z);

				m_bin_writer.Write(direction.X);
				m_bin_writer.Write(direction.Y);
				m_bin_writer.Write(direction.Z);
			}
		}

		private void add_single_measurement(Point3dFloat position, Point3dFloat direction, VXprobe.MeasureMode mode)
		{
			if (InvokeRequired)
			{
				// The arguments are boxed so BeginInvoke can run this method again on the UI
				// thread with the same values.
				object[] parameters = new object[] 
				{
        			position, direction, mode 
    			};

				BeginInvoke(new VXprobe.SingleProbingMeasurementEventHandler(
					add_single_measurement), parameters);

				return;
			}

			string msg = string.Format(
				"Measure Data = X {0}, Y {1}, Z {2}, I {3}, J {4}, K {5}\n",
				position.X, position.Y, position.Z,
				direction.X, direction.Y, direction.Z);

			send_message(msg);

			// As with position data, six floats follow the text line and no closing line is sent.
			m_bin_writer.Write(position.X);
			m_bin_writer.Write(position.Y);
			m_bin_writer.Write(position.Z);

			m_bin_writer.Write(direction.X);
			m_bin_writer.Write(direction.Y);
			m_bin_writer.Write(direction.Z);
		}

		private void add_multiple_measurements(float[,] positions, float[,] directions, VXprobe.MeasureMode mode)
		{
			if (InvokeRequired)
			{
				object[] parameters = new object[]
				{
        			positions, directions, mode
    			};

				BeginInvoke(new VXprobe.MultipleProbingMeasurementsEventHandler(
					add_multiple_measurements), parameters);

				return;
			}

			int position_count = positions.GetLength(0);

			int direction_count = directions.GetLength(0);

			string strMsg = string.Format(
				"Multiple Measure Count = {0}, {1}\n", position_count, direction_count);

			send_message(strMsg);

			// Only the position count goes out as binary; directions use the same row index, one
			// per position.
			m_bin_writer.Write(position_count);

			strMsg = string.Format(
				"Multiple Measure Data [{0}] = X {1}, Y {2}, Z {3}, I {4}, J {5}, K {6}\n",
				0, positions[0, 0], positions[0, 1], positions[0, 2],
				directions[0, 0], directions[0, 1], directions[0, 2]);

			send_message(strMsg);

			// Six floats per measurement, position first and then direction, closed by the text
			// line below.
			for (int i = 0; i < position_count; ++i)
			{
				m_bin_writer.Write(positions[i, 0]);
				m_bin_writer.Write(positions[i, 1]);
				m_bin_writer.Write(positions[i, 2]);

				m_bin_writer.Write(directions[i, 0]);
				m_bin_writer.Write(directions[i, 1]);
				m_bin_writer.Write(directions[i, 2]);
			}

			send_message("Multiple Measures Sent!\n");
		}

		protected override void Dispose(bool disposing)
		{
			// Removes the scanner callbacks before the form goes away, so no event runs against a
			// disposed form.
			detach_from_vxelements_events();

			if (disposing && (components != null))
			{
				components.Dispose();
			}

			base.Dispose(disposing);
		}

		private void initialize_component()
		{
			this.SuspendLayout();

			this.AutoScaleDimensions = new SizeF(6f, 13f);

			this.AutoScaleMode = AutoScaleMode.Font;

			// The window is only a thin strip; its work is the socket server, not its controls.
			this.ClientSize = new Size(250, 10);

			this.Name = "VXscanServerForm";

			this.Text = "VXscan Server";

			this.ResumeLayout(false);
		}
	}
}
