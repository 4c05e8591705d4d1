/*
 * Runs the main window of a desktop tool that keeps per-keyword projects as XML files in a
 * Projects folder next to the executable. Each project tracks a checklist of on-page and off-page
 * steps for one video URL. Selecting a project copies its fields into the controls through
 * ActivateProject. Saving copies them back, writes the XML, rescans the folder and activates the
 * project as re-read from disk. Long jobs (pinging a resource list of sites, project crawls and
 * sending HTML e-mails over SMTP) run on plain threads and reach the UI only through the
 * dispatcher. A static window instance and a static dirty flag let those threads post status text,
 * toggle the unsaved-changes label and trigger the completion check, which autosaves once every
 * checklist item is done.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Mail;
using System.Security.Policy;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Navigation;
using System.Windows.Threading;
using System.Xml.Serialization;
using CsvHelper;
using MahApps.Metro.Controls;
using Microsoft.Win32;
using System.Diagnostics;
using Scraper.Properties;
using Application = System.Windows.Application;
using Button = System.Windows.Controls.Button;
using CheckBox = System.Windows.Controls.CheckBox;
using ContentControl = System.Windows.Controls.ContentControl;
using ListBox = System.Windows.Controls.ListBox;
using MessageBox = System.Windows.MessageBox;
using RadioButton = System.Windows.Controls.RadioButton;
using TextBox = System.Windows.Controls.TextBox;

namespace Scraper
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>

    public partial class MainWindow : MetroWindow
    {
        /// <summary>
        /// Static so the static UpdateStatus and newChanges members, which are also called from
        /// worker threads, can reach the window's controls. The constructor assigns it before
        /// anything that can post a status.
        /// </summary>
        public static MainWindow _instance ;
        /// <summary>
        /// The project currently shown in the controls. It is null until one is activated and again
        /// after a delete, and most handlers use it without a null check.
        /// </summary>
        private Project _currentProject;

        /// <summary>
        /// Sites read from the ping_list resource. It stays null when that resource yields no
        /// lines.
        /// </summary>
        private List<Url> pingList; 
        /// <summary>
        /// Forwards to the current project's collection, so reading it before a project is active
        /// dereferences a null project.
        /// </summary>
        public ObservableCollection<ScrapResult> ScrapResults
        {
            get { return _currentProject.YoutubeResults; }
        }
        public ObservableCollection<ScrapResult> FacebookResults
        {
            get { return _currentProject.FacebookResults; }
        }
        /// <summary>
        /// Bound as projectList's ItemsSource. LookForProjects clears and refills this same
        /// instance, so the list control follows those changes.
        /// </summary>
        public ObservableCollection<Project> Projects
        {
            get { return _projects; }
            set { _projects = value; }
        }

        public UISetting Me { get; set; }

        /// <summary>
        /// Backing flag for unsaved edits. It is static so the static setter below and the worker
        /// threads share one value.
        /// </summary>
        private static bool _changes;
        public static bool newChanges
        {
            get { return _changes; }

            // The setter may run on any thread, so only the label change is posted to the
            // dispatcher. The flag itself changes at once, and a reader sees the new value before
            // the label catches up. The posted action uses _instance, so nothing may set this
            // before the constructor assigns it.
            set
            {
                if (value)
                {
                    Application.Current.Dispatcher.BeginInvoke(DispatcherPriority.Background,
                    (Action)(() => { _instance.ChangesLabel.Visibility = Visibility.Visible; }));
                    _changes = true;
                }
                else
                {
                    Application.Current.Dispatcher.BeginInvoke(DispatcherPriority.Background,
                    (Action)(() => { _instance.ChangesLabel.Visibility = Visibility.Collapsed; }));
                   

                    _changes = false;
                }
            }
        }

        private ObservableCollection<Project> _projects;

        public MainWindow()
        {
            // The collection exists before InitializeComponent and LookForProjects, which fill it
            // and hand it to the list control.
            Projects = new ObservableCollection<Project>(); 
            Me = new UISetting(1,"");
          

            InitializeComponent();
            // Assigned before LookForProjects because its error path calls UpdateStatus, whose
            // posted action dereferences _instance.
            _instance = this;
            LookForProjects();
            LoadPinglist();
            // Cleared after loading so the window opens with the unsaved-changes label hidden.
            newChanges = false;

            // The description template is written from the embedded resource only when the file is
            // missing, so edits made to the file on disk survive restarts. Button_Click_1 reads
            // this file.
            var templatePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DescriptionTemplate.txt");
          

           
            if (!File.Exists(templatePath))
            {
                using (TextWriter templateOut = new StreamWriter(templatePath))
                {
                    templateOut.Write(Properties.Resources.editText);
                    templateOut.Flush();
                    templateOut.Close();
                    
                }
            }

            // The Import folder is the starting directory of the CSV dialog in
            // MailImportButtonClick.
            if (!Directory.Exists((Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Import"))))
                Directory.CreateDirectory((Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Import")));


        }

        /// <summary>
        /// Splits the embedded ping_list text into one Url per non-empty line and shows the count
        /// as "0/N" on the ping label. Any failure is shown in a message box and leaves pingList as
        /// it was.
        /// </summary>
        private void LoadPinglist()
        {
            try
            {
                // Splitting on the CR and LF characters separately turns "a\r\nb" into "a", "" and
                // "b". RemoveEmptyEntries then drops the empty piece, leaving two entries.
                var list = Properties.Resources.ping_list.Split(Environment.NewLine.ToCharArray(),
                    StringSplitOptions.RemoveEmptyEntries).Select(line => new Url(line)).ToList();

                // Assigned only when at least one site was read.
                if (list.Any()) pingList = list;

                pingLabel.Content = "0/" +list.Count.ToString();
            }
            catch (Exception e)
            {
                MessageBox.Show("Can't load pinglist! Reason: "+e.Message);

            }

        }

        /// <summary>
        /// Rebuilds Projects from every .xml file in the Projects folder, creating the folder when
        /// it is absent.
        /// </summary>
        private void LookForProjects()
        {
            var path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Projects");
            Console.WriteLine(path);
            if (!Directory.Exists(path))
                Directory.CreateDirectory(path);

            var files = Directory.GetFiles(path);

            // Returns without clearing when the folder has no files, so Projects keeps its old
            // contents. The delete handler clears the list itself before calling this.
            if (!files.Any()) return;

            // Refilling replaces every Project with a fresh instance read from disk. References
            // held elsewhere, such as _currentProject, then no longer point at list members.
            Projects.Clear();
            foreach (var file in files)
                if (file.EndsWith(".xml"))
                {
                    try
                    {
                        // The project name passed on is the file name without its extension.
                        Projects.Add(LoadProject(Path.GetFileNameWithoutExtension(file)));
                    }
                    catch (Exception e)
                    {
                        // A file that fails to load is skipped with a status message, and the
                        // remaining files still load.
                        UpdateStatus("Error loading a Project!");
                    }

                }


            if (Projects.Any()) projectList.ItemsSource = Projects;
        }

        /// <summary>
        /// Deserializes Projects/&lt;name&gt;.xml. The reader is closed in the finally block even
        /// when deserialization throws, and the exception still reaches the caller.
        /// </summary>
        private Project LoadProject(string project)
        {
           
            var filePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Projects", project + ".xml");
            var deserializer = new XmlSerializer(typeof (Project));
            TextReader textReader = new StreamReader(filePath);

            Project p;
            try
            {
                p = (Project) deserializer.Deserialize(textReader);
            }
            finally
            {
                textReader.Close();
            }
            // The name stored inside the XML is replaced by the file name. The file's name, not
            // its content, therefore decides the project name and the path of later saves.
            p.Name = project;

            return p;
        }

        /// <summary>
        /// Pushes every project field into the controls. Text boxes receive copies of each
        /// UISetting's Value, while selector panels receive the UISetting object itself as
        /// DataContext. SaveButtonClick reads text back from the boxes but takes the setting
        /// objects back from those DataContexts.
        /// </summary>
        private void ActivateProject(Project project)
        {
            // Set first because handlers raised by the control updates below, such as the title
            // box's TextChanged, read _currentProject.
            _currentProject = project;
            facebookList.ItemsSource = FacebookResults;
            googleplusList.ItemsSource = _currentProject.GooglePlusResults;
            projectLabel.Text = project.Keyword;

            youtubeurlBox.Text = project.YoutubeURL;
            descriptionBox.Text = project.Description;
            keywordBox.Text = project.Keyword;
            tagsBox.Text = project.Tags;
            titleBox.Text = project.Title;
            startPicker.SelectedDate = project.StarTime;

            PR_onehourbacklinks_count.Text = _currentProject.PROnehour.Value;
            PR_onehourbacklinks_selection.DataContext = _currentProject.PROnehour;

            PR_wiki_url.Text = _currentProject.PRWiki.Value;
            PR_wiki_selector.DataContext = _currentProject.PRWiki;

            PR_edu_url.Text = _currentProject.PREdu.Value;
            PR_edu_selector.DataContext = _currentProject.PREdu;

            BM_digg_selector.DataContext = _currentProject.BMDigg;
            BM_digg_url.Text = _currentProject.BMDigg.Value;

            BM_delicious_selector.DataContext = _currentProject.BMDelicious;
            BM_delicious_url.Text = _currentProject.BMDelicious.Value;

            BM_reddit_selector.DataContext = _currentProject.BMReddit;
            BM_reddit_url.Text = _currentProject.BMReddit.Value;

            BM_stumble_selector.DataContext = _currentProject.BMStumble;
            BM_stumble_url.Text = _currentProject.BMStumble.Value;

            BM_diigo_selector.DataContext = _currentProject.BMDiigo;
            BM_diigo_url.Text = _currentProject.BMDiigo.Value;

            RT_twitter_account.Text = _currentProject.RTTwitter.Value;
            RT_twitter_account_selector.DataContext = _currentProject.RTTwitter;

            RT_twitter_url.Text = _currentProject.RTTwitterURL.Value;
            RT_twitter_url_selector.DataContext = _currentProject.RTTwitterURL;

            RT_flauntt_count.Text = _currentProject.RTFlauntt.Value;
            RT_flauntt_selector.DataContext = _currentProject.RTFlauntt;
            RT_fiverr_selector.DataContext = _currentProject.RTFlauntt;

            RT_intweetive_count.Text = _currentProject.RTFlauntt.Value;
            RT_intweetive_selector.DataContext = _currentProject.RTIntweetive;

            RT_tbacklinks_count.Text = _currentProject.RTTwitterbl.Value;
            RT_tbacklinks_selector.DataContext = _currentProject.RTTwitterbl;

            RT_fiverr_count.Text = _currentProject.RTFiverr.Value;
            RT_fiverr_selector.DataContext = _currentProject.RTFiverr;
            RT_fiverr_url.Text = _currentProject.RTFiverrURL.Value;

            RA_views_count.Text = _currentProject.RAViews.Value;
            RA_views_selector.DataContext = _currentProject.RAViews;

            RA_likes_count.Text = _currentProject.RALikes.Value;
            RA_likes_selector.DataContext = _currentProject.RALikes;

            RA_comments_count.Text = _currentProject.RAComments.Value;
            RA_comments_selector.DataContext = _currentProject.RAComments;

            RA_favs_count.Text = _currentProject.RAFavs.Value;
            RA_favs_selector.DataContext = _currentProject.RAFavs;

            RA_subs_count.Text = _currentProject.RASubs.Value;
            RA_subs_selector.DataContext = _currentProject.RASubs;

            RA_ytnuke_count.Text = _currentProject.RAYTNuke.Value;
            RA_ytnuke_selector.DataContext = _currentProject.RAYTNuke;

            RA_vagex_account.Text = _currentProject.RAVagexAaccount.Value;
            RA_vagex_selector.DataContext = _currentProject.RAVagex;
            RA_Vagex_count.Text = _currentProject.RAVagex.Value;

            RA_mturk_count.Text = _currentProject.RAMturk.Value;
            RA_mturk_selector.DataContext = _currentProject.RAMturk;

            RA_fiverr1_count.Text = _currentProject.RAFiverr1.Value;
            RA_fiverr2_count.Text = _currentProject.RAFiverr2.Value;
            RA_fiverr3_count.Text = _currentProject.RAFiverr3.Value;

            RA_fiverr1_selector.DataContext = _currentProject.RAFiverr1;
            RA_fiverr2_selector.DataContext = _currentProject.RAFiverr2;
            RA_fiverr3_selector.DataContext = _currentProject.RAFiverr3;

            EX_play1_url.Text = _currentProject.EXPlay1.Value;
            EX_play1_selector.DataContext = _currentProject.EXPlay1;

            EX_play2_url.Text = _currentProject.EXPlay2.Value;
            EX_play2_selector.DataContext = _currentProject.EXPlay2;

            EX_play3_url.Text = _currentProject.EXPlay3.Value;
            EX_play3_selector.DataContext = _currentProject.EXPlay3;



            EX_linkw_selector.DataContext = _currentProject.EXLWAccount;
            EX_linkw_account.Text = _currentProject.EXLWAccount.Value;

            EX_linkw_url1.Text = _currentProject.EXLKVideo1.Value;
            EX_linkw_url2.Text = _currentProject.EXLKVideo2.Value;
            EX_linkw_url3.Text = _currentProject.EXLKVideo3.Value;
            EX_linkw_url4.Text = _currentProject.EXLKVideo4.Value;
            EX_linkw_url5.Text = _currentProject.EXLKVideo5.Value;




            // A nonzero State shows as checked. SaveButtonClick writes these back as 1 or 0.
            TDON_title_check.IsChecked = _currentProject.TDONTitle.State != 0;
            TDON_Desc_check.IsChecked = _currentProject.TDONDesc.State != 0;
            TDON_Tags_check.IsChecked = _currentProject.TDONTags.State != 0;

            TDON_VRes_check.IsChecked = _currentProject.TDONVRes.State != 0;
            TDON_VRes_count.Text = _currentProject.TDONVRes.Value;

            TDON_Comments_check.IsChecked = _currentProject.TDONComments.State != 0;
            TDON_Comments_count.Text = _currentProject.TDONComments.Value;

            TDON_Trans_check.IsChecked = _currentProject.TDONTrans.State != 0;


            TDOFF_Ping_selector.DataContext = _currentProject.TDOFFPing;
            TDOFF_backlinks_selector.DataContext = _currentProject.TDOFFBacklinks;
            TDOFF_SocialBM_selector.DataContext = _currentProject.TDOFFSocialBM;
            TDOFF_FBBacklinks_selector.DataContext = _currentProject.TDOFFFBBacklinks;
            TDOFF_GooglePlus_selector.DataContext = _currentProject.TDOFFGooglePlus;
            TDOFF_RTweets_selector.DataContext = _currentProject.TDOFFRTweets;
            TDOFF_Playlist_selector.DataContext = _currentProject.TDOFFPlaylist;
            TDOFF_LinkW_selector.DataContext = _currentProject.TDOFFLinkW;
            TDOFF_Embeds_selector.DataContext = _currentProject.TDOFFEmbeds;
            TDOFF_PaidVL_selector.DataContext = _currentProject.TDOFFPaidVL;

            mailDescriptionBox.Text = _currentProject.MAILDescription.Value;
            mailKeywordBox.Text = _currentProject.MAILKeyword.Value;
            mailURLBox.Text = _currentProject.MAILURL.Value;
            mailUsernameBox.Text = _currentProject.MAILogin.Value.Contains("|")?_currentProject.MAILogin.Value.Split('|')[0]:"";
            mailPasswordBox.Text = _currentProject.MAILogin.Value.Contains("|") ? _currentProject.MAILogin.Value.Split('|')[1] : "";
            mailServerBox.Text = _currentProject.MAILServer.Value.Contains("|") ? _currentProject.MAILServer.Value.Split('|')[0] : "";
            mailPortBox.Text = _currentProject.MAILServer.Value.Contains("|") ? _currentProject.MAILServer.Value.Split('|')[1] : "";
            mailBox.Text = _currentProject.MAILList.Value;




            ToDo_onCheck(null, null);

            newChanges = false;

            // A finished project shows its stored end date and a green glow. An unfinished one
            // shows a red glow and hides the check label.
            if (project.IsDone)
            {
                progLabel.Content = "Done!";

                endPicker.SelectedDate = project.EndTime;

                CheckLabel.Visibility = Visibility.Visible;

                projectDoneGlow.Background = Brushes.LimeGreen;
            }
            else
            {
                progLabel.Content = "In Progress!";
                CheckLabel.Visibility = Visibility.Collapsed;

                projectDoneGlow.Background = Brushes.Crimson;
            }


            MainTabControl.Visibility = Visibility.Visible;
            BgRectangle.Visibility = Visibility.Visible;

            statusLabel.Content = "Loaded Project...";

            // Selecting the item raises SelectionChanged. Since _currentProject already refers to
            // this instance, that handler returns at once instead of activating it again.
            projectList.SelectedItem = project;
            projectList.SelectedValue = project;
            _currentProject = project;
        }

        /// <summary>
        /// Can be called from any thread because the work is posted at Background priority. Each
        /// call also runs CheckIfDone, so the completion check follows every status message,
        /// including those sent by worker threads.
        /// </summary>
        public static void UpdateStatus(string status)
        {
            Application.Current.Dispatcher.BeginInvoke(DispatcherPriority.Background,
                        (Action)(() =>
                        {
                            _instance.statusLabel.Content = status;
                            _instance.CheckIfDone();
                        }));
        }
        
        private void ListBox_SelectionChanged(object sender,
                SelectionChangedEventArgs e)
        {
            try
            {
                var item = (Project)projectList.SelectedItem;
                // SelectedItem is null after the list is cleared. The same instance as the current
                // project means the change came from ActivateProject itself, so nothing is
                // reloaded.
                if (item == null || (_currentProject != null && (item == _currentProject))) return;

                // The controls still hold the old project's edits, so they are saved into it
                // before ActivateProject overwrites them.
                if (newChanges)
                {
                    UpdateStatus("Unsaved Changes... Autosaving!");
                    SaveButtonClick(null,null);
                }

                ActivateProject(item);
            } catch(Exception err)
            {
                // Exceptions whose message contains "Array" are dropped silently. Any other
                // exception is reported as a load error.
                if (err.Message.Contains("Array")) return;
                UpdateStatus("There was an Error loading the Project!");
            }
        
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
        }

        /// <summary>
        /// Fills the description from DescriptionTemplate.txt, replacing each "[KEYWORD]" with the
        /// project keyword. For example, "Watch [KEYWORD] now" with keyword "cats" becomes "Watch
        /// cats now". The result is copied to the mail description, the description item is marked
        /// done and progress is recomputed. It relies on the constructor having created the file.
        /// </summary>
        private void Button_Click_1(object sender, RoutedEventArgs e)
        {
            var templatePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DescriptionTemplate.txt");
            using (TextReader templateIn = new StreamReader(templatePath))
            {
                descriptionBox.Text = templateIn.ReadToEnd().Replace("[KEYWORD]", _currentProject.Keyword);
                mailDescriptionBox.Text = descriptionBox.Text;
                newChanges = true;
                _currentProject.TDONDesc.State = 1;
                TDON_Desc_check.IsChecked = true;
                ToDo_onCheck(null, null);
            }
        }

        private void GenerateTags(object sender, RoutedEventArgs e)
        {
            tagsBox.Text = string.Empty;
            // Copied from the box first because GenerateTags works from the project's Keyword, not
            // from the control.
            _currentProject.Keyword = keywordBox.Text;
            var thread = new Thread(_currentProject.GenerateTags);
            thread.Start();
            // Join blocks the UI thread until tag generation finishes. The call is therefore
            // effectively synchronous, and the window does not repaint meanwhile.
            thread.Join();
            tagsBox.Text = _currentProject.Tags;




            // Only a non-empty result marks the tags item done and flags the project as changed.
            if (_currentProject.Tags != string.Empty)
            {
                _currentProject.TDONTags.State = 1;
                TDON_Tags_check.IsChecked = true;
                newChanges = true;
                ToDo_onCheck(null, null);
            }

        }


        private void MailButtonClick(object sender, RoutedEventArgs e)
        {

            // Recipients, username, password and the saved video URL are required, and the URL must
            // hold the video id after '='. The server and port may be blank, and SendMail then falls
            // back to its defaults.
            if (mailBox.Text == string.Empty || mailPasswordBox.Text == string.Empty || mailUsernameBox.Text == string.Empty || string.IsNullOrEmpty(_currentProject.YoutubeURL))
            {
                UpdateStatus("Please fill out all the fields!");
            }
            else if (!_currentProject.YoutubeURL.Contains("="))
            {
                UpdateStatus("That's not a valid URL.");
            }
            else
            {
                // The mail fields are copied into the project before the thread starts, because
                // sendTheMails and SendMail read the project values rather than the text boxes.
                _currentProject.MAILDescription.Value = mailDescriptionBox.Text;
                _currentProject.MAILKeyword.Value = mailKeywordBox.Text;
                _currentProject.MAILURL.Value = mailURLBox.Text;
                _currentProject.MAILogin.Value = mailUsernameBox.Text + "|" + mailPasswordBox.Text;
                _currentProject.MAILServer.Value = mailServerBox.Text + "|" + mailPortBox.Text;
                _currentProject.MAILList.Value = mailBox.Text;

                newChanges = true;
                mailProgress.Value = 0;

                statusLabel.Content = "Sending E-Mails... This may take a while.";

                // Disabled so a second run cannot start alongside this one. The worker thread
                // re-enables it on failure or on completion.
                StartMailButton.IsEnabled = false;
                var mailthread = new Thread(sendTheMails);
                mailthread.Start();
            }

        }


        /// <summary>
        /// Runs on a worker thread and touches controls only through the dispatcher. It sends one
        /// HTML message per non-empty line of the stored recipient list, using the keyword field as
        /// subject, and stops at the first failure.
        /// </summary>
        private void sendTheMails()
        {
            // StringSplitOptions.None keeps empty lines, such as the one left by a trailing
            // newline. The loop skips them, but they still count in the progress step below.
            var addresses = _currentProject.MAILList.Value.Split(new[] { "\r\n", "\n" }, StringSplitOptions.None);

            var body = "<iframe width=\"560\" height=\"315\" src=\"http://www.youtube.com/embed/" +
                       _currentProject.YoutubeURL.Split('=')[1] + "?rel=0\" frameborder=\"0\" allowfullscreen></iframe><br>"+
                       "<a href=\"" + _currentProject.YoutubeURL + "\">" + _currentProject.YoutubeURL + "</a><br>" +
                       _currentProject.MAILDescription.Value  +"<br> <br>" + _currentProject.Tags;

            // Integer division gives the bar step per message. Three lines ("a\nb\n" splits into
            // "a", "b" and "") give 33, so two sends reach 66. More than 100 lines give 0, leaving
            // the bar still until the completion block sets 100.
            var increase = 100/addresses.Count();
            bool error = false;
            // Numbers attempted sends starting at 1. Blank lines do not advance it because the
            // continue comes before the try.
            var count = 1;

            foreach (var someaddress in addresses)
            {
                if (someaddress == string.Empty) continue;


                var address = someaddress;
                // For CSV rows such as "address,url", only the first field is used as the
                // recipient.
                if (address.Contains(","))
                    address = address.Split(',')[0];



                try
                {
                    // The sender address is the username half of the stored login. A line that is
                    // not an address, such as a CSV header row, fails here like a failed send.
                    var message = new MailMessage(_currentProject.MAILogin.Value.Split('|')[0], address, _currentProject.MAILKeyword.Value, body){IsBodyHtml = true};
                    SendMail(message);

                }
                catch (Exception e1)
                {

                    // A message containing "Authentication" is shown as a login error, and any
                    // other failure as a skipped address. Every failure is appended to error.log
                    // with the raw line, message, stack trace and source.
                    if (e1.Message.Contains("Authentication")) UpdateStatus("Invalid login!");
                    else UpdateStatus("Error sending E-Mail to " + address + " Skipping...");
                    File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "error.log"), "--------------------------------Email #" + count +
                                                                                              Environment.NewLine +
                                                                                              "Address: " +
                                                                                              someaddress +
                                                                                              Environment.NewLine +   e1.Message +
                                                                                              Environment.NewLine +
                                                                                              e1.StackTrace +
                                                                                              Environment.NewLine +
                                                                                              e1.Source);
                    // Set before the finally block posts its action, so that action does not
                    // overwrite the failure status with a sent count.
                    error = true;
                    Application.Current.Dispatcher.BeginInvoke(DispatcherPriority.Loaded,
                        (Action) (() => { StartMailButton.IsEnabled = true; }));
                    // Ends the whole run at the first failure. Later addresses are not attempted
                    // and the completion block below is never posted. The finally block still runs
                    // first and advances the bar.
                    return;
                }
                finally
                {
                    // Progress and status go through the dispatcher because this thread may not
                    // touch controls directly.
                    Application.Current.Dispatcher.BeginInvoke(DispatcherPriority.Background,
                        (Action) (() =>
                        {
                            mailProgress.Value += increase;
                            if (!error) statusLabel.Content = count + " E-Mails sent!";
                        }));
                    count++;
                }

            }

            // On a full run the bar is forced to 100 regardless of rounding, the button is
            // re-enabled and the embeds checklist state is reset to 0.
            Application.Current.Dispatcher.BeginInvoke(DispatcherPriority.Background,
                (Action) (() =>
                {
                    _currentProject.TDOFFEmbeds.State = 0;


                    mailProgress.Value = 100;
                    StartMailButton.IsEnabled = true;
                    statusLabel.Content = "All E-Mails sent!";
                }));
        }

        private void FacebookStart(object sender,
                RoutedEventArgs e)
        {
            UpdateStatus("Firing up the Engines!");
            try
            {
                // The crawl runs on its own thread. This catch only sees failures in creating or
                // starting the thread; exceptions thrown inside CrawlFacebook arise on that
                // thread, not here.
                var thread = new Thread(_currentProject.CrawlFacebook);
                thread.Start();
                // Marked as changed when the crawl starts, before it has produced anything.
                newChanges = true;
            }
            catch (Exception er)
            {
                UpdateStatus("There was an Error! Try again.");
            }
        }

        private void AddButtonClick(object sender, RoutedEventArgs e)
        {
            // Opens the flyout whose button runs NewProjectButtonClick.
            createFlyout.IsOpen = true;
            createFlyout.Focus();

        }

        /// <summary>
        /// Writes the project to Projects/&lt;Name&gt;.xml, replacing any file of that name, then
        /// rescans the folder so the list reflects the saved state.
        /// </summary>
        public void Serialize(Project project)
        {
            var path = AppDomain.CurrentDomain.BaseDirectory;

            path = Path.Combine(path, "Projects", project.Name + ".xml");

            var serializer = new XmlSerializer(typeof(Project));
            TextWriter textWriter = new StreamWriter(path);


            serializer.Serialize(textWriter, project);

            textWriter.Close();

            LookForProjects();

        }

        private void NewProjectButtonClick(object sender, RoutedEventArgs e)
        {
            // A new project takes its keyword, name and title from the name box, starts now with
            // empty tags and result lists, and gets its settings from initSettings before the
            // first save.
            var pro = new Project()
            {
                Description = "Enter your Description",
                Keyword = NameBox.Text,
                Name = NameBox.Text,
                Title = NameBox.Text,
                Tags = "",
                PingCounter = 0,
                StarTime = DateTime.Now,
                YoutubeResults = new ObservableCollection<ScrapResult>(),
                FacebookResults = new ObservableCollection<ScrapResult>()

            };

            pro.initSettings();

            createFlyout.IsOpen = false;
            // Finds the first free numbered suffix with case-sensitive name comparison. If "cats"
            // and "cats (1)" exist, the loop tries 1 (taken), then 2, and the project becomes
            // "cats (2)". Only Name changes; Keyword and Title keep the typed text.
            if (Projects.Any(x => x.Name.Equals(pro.Name)))
            {
                var start = 1;
                while (Projects.Any(x => x.Name.Equals(pro.Name + " (" + start + ")")))
                {
                    start++;
                }

                pro.Name += " (" + start+")";
            }


            // Serialize already rescans the folder. The project activated here is the in-memory
            // object, not the instance re-read into the list.
            Serialize(pro);
            LookForProjects();
            ActivateProject(pro);
        }

        /// <summary>
        /// The reverse of ActivateProject. It copies the controls into the current project, writes
        /// the XML, then reloads and activates that file. It does nothing without a current
        /// project.
        /// </summary>
        private void SaveButtonClick(object sender, RoutedEventArgs e)
        {
            if (_currentProject == null) return;
            UpdateStatus("Saving...");
            newChanges = false;
            
            _currentProject.Keyword = keywordBox.Text;
            _currentProject.Title = titleBox.Text;
            _currentProject.Description = descriptionBox.Text;

            _currentProject.PROnehour.Value = PR_onehourbacklinks_count.Text;
            // The DataContext holds the UISetting that ActivateProject placed there, so the
            // reassignment normally keeps the same object. A DataContext that is not a UISetting
            // would leave a null setting behind because of the as cast.
            _currentProject.PROnehour = PR_onehourbacklinks_selection.DataContext as UISetting;

            _currentProject.PRWiki.Value = PR_wiki_url.Text;
            _currentProject.PRWiki = PR_wiki_selector.DataContext as UISetting;

            _currentProject.PREdu.Value = PR_edu_url.Text;
            _currentProject.PREdu = PR_edu_selector.DataContext as UISetting;

            _currentProject.BMDigg =  BM_digg_selector.DataContext as UISetting;
            _currentProject.BMDigg.Value = BM_digg_url.Text;

            _currentProject.BMDelicious =  BM_delicious_selector.DataContext as UISetting;
            _currentProject.BMDelicious.Value = BM_delicious_url.Text;

            _currentProject.BMReddit =  BM_reddit_selector.DataContext as UISetting;
            _currentProject.BMReddit.Value = BM_reddit_url.Text;

            _currentProject.BMStumble =  BM_stumble_selector.DataContext as UISetting;
            _currentProject.BMStumble.Value = BM_stumble_url.Text;

            _currentProject.BMDiigo =  BM_diigo_selector.DataContext as UISetting;
            _currentProject.BMDiigo.Value = BM_diigo_url.Text;

            _currentProject.RTTwitter.Value = RT_twitter_account.Text;
            _currentProject.RTTwitter = RT_twitter_account_selector.DataContext as UISetting;

            _currentProject.RTTwitterURL.Value = RT_twitter_url.Text;
            _currentProject.RTTwitterURL = RT_twitter_url_selector.DataContext as UISetting;

            _currentProject.RTFlauntt.Value = RT_flauntt_count.Text;
            _currentProject.RTFlauntt = RT_flauntt_selector.DataContext as UISetting;

            _currentProject.RTFlauntt = RT_fiverr_selector.DataContext as UISetting;

            _currentProject.RTFlauntt.Value = RT_intweetive_count.Text;
            _currentProject.RTIntweetive = RT_intweetive_selector.DataContext as UISetting;

            _currentProject.RTTwitterbl.Value = RT_tbacklinks_count.Text;
            _currentProject.RTTwitterbl = RT_tbacklinks_selector.DataContext as UISetting;

            _currentProject.RTFiverr.Value = RT_fiverr_count.Text;
            _currentProject.RTFiverr = RT_fiverr_selector.DataContext as UISetting;
            _currentProject.RTFiverrURL.Value = RT_fiverr_url.Text;

            _currentProject.RAViews.Value = RA_views_count.Text;
            _currentProject.RAViews = RA_views_selector.DataContext as UISetting;

            _currentProject.RALikes.Value = RA_likes_count.Text;
            _currentProject.RALikes = RA_likes_selector.DataContext as UISetting;

            _currentProject.RAComments.Value = RA_comments_count.Text;
            _currentProject.RAComments = RA_comments_selector.DataContext as UISetting;

            _currentProject.RAFavs.Value = RA_favs_count.Text;
            _currentProject.RAFavs = RA_favs_selector.DataContext as UISetting;

            _currentProject.RASubs.Value = RA_subs_count.Text;
            _currentProject.RASubs = RA_subs_selector.DataContext as UISetting;

            _currentProject.RAYTNuke.Value = RA_ytnuke_count.Text;
            _currentProject.RAYTNuke = RA_ytnuke_selector.DataContext as UISetting;

            _currentProject.RAVagexAaccount.Value = RA_vagex_account.Text;
            _currentProject.RAVagex = RA_vagex_selector.DataContext as UISetting;
            _currentProject.RAVagex.Value = RA_Vagex_count.Text;

            _currentProject.RAMturk.Value = RA_mturk_count.Text;
            _currentProject.RAMturk = RA_mturk_selector.DataContext as UISetting;

            _currentProject.RAFiverr1.Value = RA_fiverr1_count.Text;
            _currentProject.RAFiverr2.Value = RA_fiverr2_count.Text;
            _currentProject.RAFiverr3.Value = RA_fiverr3_count.Text;

            _currentProject.RAFiverr1 = RA_fiverr1_selector.DataContext as UISetting;
            _currentProject.RAFiverr2 = RA_fiverr2_selector.DataContext as UISetting;
            _currentProject.RAFiverr3 = RA_fiverr3_selector.DataContext as UISetting;

            _currentProject.EXPlay1.Value = EX_play1_url.Text;
            _currentProject.EXPlay1 = EX_play1_selector.DataContext as UISetting;

            _currentProject.EXPlay2.Value = EX_play2_url.Text;
            _currentProject.EXPlay2 = EX_play2_selector.DataContext as UISetting;

            _currentProject.EXPlay3.Value = EX_play3_url.Text;
            _currentProject.EXPlay3 = EX_play3_selector.DataContext as UISetting;

            _currentProject.EXLWAccount = EX_linkw_selector.DataContext as UISetting;
            _currentProject.EXLWAccount.Value = EX_linkw_account.Text;

            _currentProject.EXLKVideo1.Value = EX_linkw_url1.Text;
            _currentProject.EXLKVideo2.Value = EX_linkw_url2.Text;
            _currentProject.EXLKVideo3.Value = EX_linkw_url3.Text;
            _currentProject.EXLKVideo4.Value = EX_linkw_url4.Text;
            _currentProject.EXLKVideo5.Value = EX_linkw_url5.Text;

            // A checked box stores 1. Unchecked or indeterminate (null) stores 0.
            _currentProject.TDONTitle.State = TDON_title_check.IsChecked ==true  ? 1 : 0;
            _currentProject.TDONDesc.State = TDON_Desc_check.IsChecked == true ? 1 : 0;
            _currentProject.TDONTags.State = TDON_Tags_check.IsChecked == true ? 1 : 0;

            _currentProject.TDONVRes.State = TDON_VRes_check.IsChecked == true ? 1 : 0;
            _currentProject.TDONVRes.Value = TDON_VRes_count.Text;

            _currentProject.TDONComments.State = TDON_Comments_check.IsChecked == true ? 1 : 0;
            _currentProject.TDONComments.Value = TDON_Comments_count.Text;

            _currentProject.TDONTrans.State = TDON_Trans_check.IsChecked == true ? 1 : 0;

            _currentProject.TDOFFPing = TDOFF_Ping_selector.DataContext as UISetting;
            _currentProject.TDOFFBacklinks = TDOFF_backlinks_selector.DataContext as UISetting;
            _currentProject.TDOFFSocialBM = TDOFF_SocialBM_selector.DataContext as UISetting;
            _currentProject.TDOFFFBBacklinks = TDOFF_FBBacklinks_selector.DataContext as UISetting;
            _currentProject.TDOFFGooglePlus = TDOFF_GooglePlus_selector.DataContext as UISetting;
            _currentProject.TDOFFRTweets = TDOFF_RTweets_selector.DataContext as UISetting;
            _currentProject.TDOFFPlaylist = TDOFF_Playlist_selector.DataContext as UISetting;
            _currentProject.TDOFFLinkW = TDOFF_LinkW_selector.DataContext as UISetting;
            _currentProject.TDOFFEmbeds = TDOFF_Embeds_selector.DataContext as UISetting;
            _currentProject.TDOFFPaidVL = TDOFF_PaidVL_selector.DataContext as UISetting;


            _currentProject.MAILDescription.Value = mailDescriptionBox.Text;
            _currentProject.MAILKeyword.Value = mailKeywordBox.Text;
            _currentProject.MAILURL.Value = mailURLBox.Text;
            // Rebuilt even when both boxes are empty, giving "|". SendMail's split reads that as a
            // blank host and port and falls back to its defaults.
            _currentProject.MAILogin.Value = mailUsernameBox.Text  + "|"+ mailPasswordBox.Text;
            _currentProject.MAILServer.Value =  mailServerBox.Text + "|" +  mailPortBox.Text ;
            _currentProject.MAILList.Value = mailBox.Text;

            _currentProject.Tags = tagsBox.Text;
            _currentProject.YoutubeURL = youtubeurlBox.Text;

            // A start date is required here, because casting an empty SelectedDate throws.
            _currentProject.StarTime = (DateTime)startPicker.SelectedDate;
            // The end date is written only when one is chosen, so an existing EndTime is otherwise
            // kept.
            if (endPicker.SelectedDate != null) _currentProject.EndTime = (DateTime)endPicker.SelectedDate;


            Serialize(_currentProject);
            LookForProjects();

            // Reloads the file just written and activates it, so the controls show what was saved
            // and _currentProject becomes the re-read instance.
            ActivateProject(LoadProject(_currentProject.Name));
            UpdateStatus("Saved!");
        }



        /// <summary>
        /// Returns the index of the first checked RadioButton in the panel, or the number of
        /// buttons when none is checked. With three buttons and the second checked it returns 1;
        /// with none checked it returns 3. Cast throws if any child is not a RadioButton.
        /// </summary>
        private int getID(StackPanel panel)
        {
            var buttons = panel.Children.Cast<RadioButton>();

            var i = 0;
            foreach(var button in buttons)
            {
                if (button.IsChecked == true)
                {
                    break;
                }
                i++;
            }

            return i;
        }

        private void PingButtonClick(object sender,
                RoutedEventArgs e)
        {
            // The counter is reset so the label counts this run only. URL and keyword are copied
            // from the boxes because Ping reads them from the project.
            _currentProject.PingCounter = 0;
            _currentProject.YoutubeURL = youtubeurlBox.Text;
            _currentProject.Keyword = keywordBox.Text;

            UpdateStatus("Started to PING!");
            var thread = new Thread(Ping);
            thread.Start();
            newChanges = true;
            // The ping checklist state is reset right away and again when the worker finishes.
            _currentProject.TDOFFPing.State = 0;
        }

        /// <summary>
        /// Posts the label update to the UI thread, showing for example "12/40" after the twelfth
        /// of forty sites.
        /// </summary>
        private void UpdatePingLabel()
        {
            Application.Current.Dispatcher.BeginInvoke(DispatcherPriority.Background,
                        (Action)(() => { pingLabel.Content = _currentProject.PingCounter + "/" + pingList.Count; }));
        }

        /// <summary>
        /// Worker-thread loop over pingList that sends the keyword and video URL to each site.
        /// </summary>
        private void Ping()
        {
            foreach (var siteurl in pingList)
            {
                try
                {
                    // Incremented before the send, so a failed site still counts. The label,
                    // however, is refreshed only after a successful send.
                    _currentProject.PingCounter += 1;
                    // A failure is reported and the loop moves on to the next site.
                    Scraper.Ping.Send(siteurl.Value, _currentProject.Keyword,
                        _currentProject.YoutubeURL);

                    UpdatePingLabel();
                }
                catch (Exception)
                {
                    UpdateStatus("There was an error when Pinging!");
                }
            }

            UpdateStatus("Done with the Ping!");
            // The state change is posted so it happens on the UI thread.
            Application.Current.Dispatcher.BeginInvoke(DispatcherPriority.Background,
                        (Action)(() => { _currentProject.TDOFFPing.State = 0;}));
        }

        private void Link_Click(object sender,
                MouseButtonEventArgs e)
        {
        }

        private void Button_Click_7(object sender,
                RoutedEventArgs e)
        {
            // Switches the tab control to its second tab.
            MainTabControl.SelectedIndex = 1;
        }

        private void videoList_MouseDoubleClick(object sender,
                MouseButtonEventArgs e)
        {
        }

        private void facebookList_MouseDoubleClick(object sender,
                MouseButtonEventArgs e)
        {
            try
            {
                // Climbs the visual tree from the element under the cursor until it meets a
                // ListViewItem or reaches the list itself. A hit on no element ends in an
                // exception that the empty catch absorbs.
                for (DependencyObject originalSource =
                            (DependencyObject)facebookList.InputHitTest(e.GetPosition(facebookList));
                        originalSource != facebookList;
                        originalSource = VisualTreeHelper.GetParent(originalSource))
                    if (originalSource is ListViewItem)
                    {
                        // The item is tinted, marked as clicked on its ScrapResult, and its URL is
                        // opened through OpenWebUrl.
                        var listViewItem = (ListViewItem)originalSource;
                        listViewItem.Background = Brushes.Purple;
                        var scrapResult = (ScrapResult)listViewItem.Content;
                        scrapResult.IsClicked = true;
                        OpenWebUrl(scrapResult.Url);
                        break;
                    }
            }
            catch
            {
            }
        }

        private void CheckRankingButtonClick(object sender,
                RoutedEventArgs e)
        {
            // The boxes are copied first because CheckRanking reads the project's URL and keyword.
            _currentProject.YoutubeURL = youtubeurlBox.Text;
            _currentProject.Keyword = keywordBox.Text;

            // Posted to the dispatcher, so CheckRanking runs on the UI thread after this handler
            // returns, and the window waits while it runs. Its result text goes into the rating
            // label, and any exception becomes a status message.
            Application.Current.Dispatcher.BeginInvoke(DispatcherPriority.Background,
                        (Action)(() =>
                        {
                            try
                            {
                                _instance.ratingLable.Content =
                    _currentProject.CheckRanking();
                            }
                            catch (Exception)
                            {
                                UpdateStatus("Failed to check ranking! Try again!");
                            }
                        }));
            newChanges = true;



        }

        private void Control_OnMouseDoubleClick(object sender,
                MouseButtonEventArgs e)
        {
            try
            {
                // Saves the box text into the project, then hands it to the shell. An empty or
                // unusable value throws and is reported as an invalid URL.
                _currentProject.YoutubeURL = youtubeurlBox.Text;
                Process.Start(_currentProject.YoutubeURL);
            }
            catch (Exception)
            {
                UpdateStatus("That's not a valid URL.");
            }
        }

        private void ExportButtonClick(object sender,
                RoutedEventArgs e)
        {
            // Writes CSV files for the current project into the Exports folder and opens that
            // folder when anything was written.
            if (_currentProject == null) return;

            bool exported = false;

            var tempPath = AppDomain.CurrentDomain.BaseDirectory;
            tempPath = Path.Combine(tempPath, "Exports");
            if (!Directory.Exists(tempPath))
                Directory.CreateDirectory(tempPath);

            // Reset to the base directory because the paths below combine "Exports" themselves.
            tempPath = AppDomain.CurrentDomain.BaseDirectory;

            var addresses = mailBox.Text.Split(new[] { "\r\n", "\n" }, StringSplitOptions.None);


            // String.Split always returns at least one element, so this branch runs even for an
            // empty box, writing the header plus one ",N/A" row.
            if (addresses.Any())
            {
                exported = true;

                var filePath = Path.Combine(   tempPath, "Exports", _currentProject.Keyword + " - E-Mails.csv");
                TextWriter textWriter = new StreamWriter(filePath);
                textWriter.WriteLine("E-Mail,URL");
                foreach (var address in addresses)
                {
                    if (address.Contains(",")) textWriter.WriteLine(address.Split(',')[0] + "," + address.Split(',')[1]);
                    else
                    {
                        textWriter.WriteLine(address + ",N/A");

                    }
                }

                textWriter.Flush();
                textWriter.Close();
            }


            if (_currentProject.FacebookResults.Any())
            {
                exported = true;

                var filePath = Path.Combine(   tempPath, "Exports", _currentProject.Keyword + " - Facebook.csv");
                TextWriter textWriter = new StreamWriter(filePath);
                // CsvHelper writes one row per result, with columns chosen by VideoResultMap.
                var csv = new CsvWriter(textWriter);
                csv.Configuration.RegisterClassMap<VideoResultMap>();
                csv.WriteRecords(_currentProject.FacebookResults);
                textWriter.Flush();
                textWriter.Close();
            }

            if (exported)
            {
                UpdateStatus("Exported!");
                tempPath = Path.Combine(tempPath, "Exports");

                // Opens the Exports folder in the shell.
                Process.Start(tempPath);
            } else
            {
                UpdateStatus("Nothing to export!");

            }

        }

        /// <summary>
        /// Fires once, when both the on-page and off-page halves are done and the project is not
        /// yet finished. It stamps the end time, autosaves and shows the finished state.
        /// </summary>
        private void CheckIfDone()
        {
            if (_currentProject != null && _currentProject.OffSEODone && _currentProject.OnSEODone && !_currentProject.IsDone)
            {
                // Set first because the UpdateStatus calls below each post another CheckIfDone,
                // and those must find the project already done and do nothing.
                _currentProject.IsDone = true;
                newChanges = false;

                _currentProject.EndTime = DateTime.Now;
                endPicker.SelectedDate = DateTime.Now;
                UpdateStatus("Autosaving...");

                SaveButtonClick(null, null);
                UpdateStatus("Congratulations you did it! The Project is DONE!");

                projectDoneGlow.Background = Brushes.LimeGreen;
                progLabel.Content = "100% Done";
                progressBar.Value = 100;
            }
        
        
        }

        private void MetroWindow_Closing(object sender,
                CancelEventArgs e)
        {
            // Unsaved edits are saved synchronously during closing, without asking and without
            // cancelling the close.
            if (newChanges)
            {
                UpdateStatus("Autosaving!");
                SaveButtonClick(null,null);
            }
        }

        private void RemoveButtonClick(object sender,
                RoutedEventArgs e)
        {
            // Asks for Yes/No confirmation before deleting the selected project's XML file.
            if (projectList.SelectedItem as Project != null)
            {
                var pro = projectList.SelectedItem as Project;
                string msg = "Are you sure you want to delete " + pro.Name + " ?";
                string title = "Warning";
                MessageBoxButton buttons = MessageBoxButton.YesNo;
                MessageBoxImage icon = MessageBoxImage.Warning;

                MessageBoxResult result = MessageBox.Show(msg, title, buttons, icon);
                if (result != MessageBoxResult.Yes) return;
                // Cleared before the rescan because LookForProjects returns early when the folder
                // is empty and would otherwise leave the deleted project listed. With the current
                // project null and the tabs hidden, no handler works on the removed project.
                Projects.Clear();
                _currentProject = null;
                MainTabControl.Visibility = Visibility.Collapsed;
                BgRectangle.Visibility = Visibility.Collapsed;
                
                var filePath = AppDomain.CurrentDomain.BaseDirectory;
                filePath = Path.Combine(filePath, "Projects", pro.Name + ".xml");


                try
                {
                    // A delete failure is reported, and the rescan still runs.
                    File.Delete(filePath);
                   
                }
                catch (Exception)
                {
                    UpdateStatus("Can't delete Project!");
                }
                LookForProjects();
                
                UpdateStatus("Deleted Project!");
            }

        }

        private void openLink(object sender, RequestNavigateEventArgs e)
        {
            // Hands the hyperlink's target to the shell.
            Process.Start(e.Uri.ToString());
        }

        private void GooglePlusStart(object sender, RoutedEventArgs e)
        {
            UpdateStatus("Firing up the Engines!");
            try
            {

                // Runs the crawl on its own thread, with the same error behaviour as
                // FacebookStart.
                var thread = new Thread(_currentProject.CrawlGooglePlus);
                thread.Start();
                newChanges = true;

            }
            catch (Exception er)
            {
                UpdateStatus("There was an Error! Try again.");
            }
        }

        private void GoogleplusList_OnMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            try
            {


                // Same visual-tree walk and item handling as the Facebook list's double-click
                // handler, applied to the other result list.
                for (DependencyObject originalSource =
                            (DependencyObject)googleplusList.InputHitTest(e.GetPosition(googleplusList));
                        originalSource != googleplusList;
                        originalSource = VisualTreeHelper.GetParent(originalSource))
                    if (originalSource is ListViewItem)
                    {
                        var listViewItem = (ListViewItem)originalSource;
                        listViewItem.Background = Brushes.Purple;
                        var scrapResult = (ScrapResult)listViewItem.Content;
                        scrapResult.IsClicked = true;
                        OpenWebUrl(scrapResult.Url);
                        break;
                    }
            }
            catch
            {
            }
        }

        private static void OpenWebUrl(string url)
        {
            Uri uri;
            if (Uri.TryCreate(url, UriKind.Absolute, out uri)
                && (uri.Scheme == Uri.UriSchemeHttp || uri.Scheme == Uri.UriSchemeHttps))
            {
                Process.Start(uri.AbsoluteUri);
            }
        }

        private void Button_Click_2(object sender, RoutedEventArgs e)
        {

            // Writes Exports/<Keyword> - URLs.csv, replacing any earlier file. It holds a "URL"
            // header, the video URL from the box, the YouTube results, bookmark URLs, Facebook and
            // Google+ results, the twitter account, and playlist and linkw URLs.
            var tempPath = AppDomain.CurrentDomain.BaseDirectory;
            tempPath = Path.Combine(tempPath, "Exports");
            if (!Directory.Exists(tempPath))
                Directory.CreateDirectory(tempPath);

            tempPath = Path.Combine(tempPath, _currentProject.Keyword + " - URLs.csv");
            TextWriter textWriter = new StreamWriter(tempPath);
            textWriter.WriteLine("URL");
            textWriter.WriteLine(youtubeurlBox.Text);
            if (_currentProject.YoutubeResults.Any())
            {
                foreach (var scrapResult in _currentProject.YoutubeResults)
                {
                    textWriter.WriteLine(scrapResult.Url);
                }
            }

            // Boxes still holding the "URL?" or "Account?" placeholder are skipped. Any other
            // text, including an empty box, is written as it stands.
            if (BM_digg_url.Text != "URL?") textWriter.WriteLine(BM_digg_url.Text);
            if (BM_reddit_url.Text != "URL?") textWriter.WriteLine(BM_reddit_url.Text);
            if (BM_delicious_url.Text != "URL?") textWriter.WriteLine(BM_delicious_url.Text);
            if (BM_stumble_url.Text != "URL?") textWriter.WriteLine(BM_stumble_url.Text);
            if (BM_diigo_url.Text != "URL?") textWriter.WriteLine(BM_diigo_url.Text);


            if (_currentProject.FacebookResults.Any())
            {
                foreach (var scrapResult in _currentProject.FacebookResults)
                {
                    textWriter.WriteLine(scrapResult.Url);
                }
            }

            if (_currentProject.GooglePlusResults.Any())
            {
                foreach (var scrapResult in _currentProject.GooglePlusResults)
                {
                    textWriter.WriteLine(scrapResult.Url);
                }
            }

            if (RT_twitter_account.Text != "Account?") textWriter.WriteLine(RT_twitter_account.Text);
            if (EX_play1_url.Text != "URL?") textWriter.WriteLine(EX_play1_url.Text);
            if (EX_play2_url.Text != "URL?") textWriter.WriteLine(EX_play2_url.Text);
            if (EX_play3_url.Text != "URL?") textWriter.WriteLine(EX_play3_url.Text);

            if (EX_linkw_url1.Text != "URL?") textWriter.WriteLine(EX_linkw_url1.Text);
            if (EX_linkw_url2.Text != "URL?") textWriter.WriteLine(EX_linkw_url2.Text);
            if (EX_linkw_url3.Text != "URL?") textWriter.WriteLine(EX_linkw_url3.Text);
            if (EX_linkw_url4.Text != "URL?") textWriter.WriteLine(EX_linkw_url4.Text);
            if (EX_linkw_url5.Text != "URL?") textWriter.WriteLine(EX_linkw_url5.Text);
            UpdateStatus("Exporting done!");

            Process.Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Exports"));
            textWriter.Flush();
            textWriter.Close();
            textWriter.Dispose();
        }

       

        /// <summary>
        /// When none of the three backlink selectors has its second radio button checked, the
        /// backlinks checklist state is reset to 0. Each panel's second child must be a
        /// RadioButton, or the cast throws.
        /// </summary>
        private void BL_onChecked(object sender, RoutedEventArgs e)
        {
            if ((((RadioButton)PR_wiki_selector.Children[1]).IsChecked == false || ((RadioButton)PR_wiki_selector.Children[1]).IsChecked == null)
                && (((RadioButton)PR_onehourbacklinks_selection.Children[1]).IsChecked == false || ((RadioButton)PR_onehourbacklinks_selection.Children[1]).IsChecked == null)
                && (((RadioButton)PR_edu_selector.Children[1]).IsChecked == false || ((RadioButton)PR_edu_selector.Children[1]).IsChecked == null))
            {
                _currentProject.TDOFFBacklinks.State = 0;
            }
           
        }
        /// <summary>
        /// Same rule for the five bookmark selectors, resetting the social bookmark state.
        /// </summary>
        private void BM_onChecked(object sender, RoutedEventArgs e)
        {
            if ((((RadioButton)BM_digg_selector.Children[1]).IsChecked == false || ((RadioButton)BM_digg_selector.Children[1]).IsChecked == null)
                && (((RadioButton)BM_delicious_selector.Children[1]).IsChecked == false || ((RadioButton)BM_delicious_selector.Children[1]).IsChecked == null)
                && (((RadioButton)BM_reddit_selector.Children[1]).IsChecked == false || ((RadioButton)BM_reddit_selector.Children[1]).IsChecked == null)
                && (((RadioButton)BM_stumble_selector.Children[1]).IsChecked == false || ((RadioButton)BM_stumble_selector.Children[1]).IsChecked == null)
                && (((RadioButton)BM_diigo_selector.Children[1]).IsChecked == false || ((RadioButton)BM_diigo_selector.Children[1]).IsChecked == null)
                )
            {
                _currentProject.TDOFFSocialBM.State = 0;
            }
        }
        /// <summary>
        /// Same rule for the five retweet selectors, resetting the retweet state.
        /// </summary>
        private void RT_onChecked(object sender, RoutedEventArgs e)
        {
            if ((((RadioButton)RT_twitter_account_selector.Children[1]).IsChecked == false || ((RadioButton)RT_twitter_account_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RT_twitter_url_selector.Children[1]).IsChecked == false || ((RadioButton)RT_twitter_url_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RT_flauntt_selector.Children[1]).IsChecked == false || ((RadioButton)RT_flauntt_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RT_intweetive_selector.Children[1]).IsChecked == false || ((RadioButton)RT_intweetive_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RT_fiverr_selector.Children[1]).IsChecked == false || ((RadioButton)RT_fiverr_selector.Children[1]).IsChecked == null)
                )
            {
                _currentProject.TDOFFRTweets.State = 0;
            }
        }

        /// <summary>
        /// Same rule across the eleven RA selectors, resetting the paid state.
        /// </summary>
        private void RA_onChecked(object sender, RoutedEventArgs e)
        {
            if ((((RadioButton)RA_views_selector.Children[1]).IsChecked == false || ((RadioButton)RA_views_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RA_likes_selector.Children[1]).IsChecked == false || ((RadioButton)RA_likes_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RA_subs_selector.Children[1]).IsChecked == false || ((RadioButton)RA_subs_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RA_favs_selector.Children[1]).IsChecked == false || ((RadioButton)RA_favs_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RA_ytnuke_selector.Children[1]).IsChecked == false || ((RadioButton)RA_ytnuke_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RA_vagex_selector.Children[1]).IsChecked == false || ((RadioButton)RA_vagex_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RA_mturk_selector.Children[1]).IsChecked == false || ((RadioButton)RA_mturk_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RA_fiverr1_selector.Children[1]).IsChecked == false || ((RadioButton)RA_fiverr1_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RA_fiverr2_selector.Children[1]).IsChecked == false || ((RadioButton)RA_fiverr2_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RA_fiverr3_selector.Children[1]).IsChecked == false || ((RadioButton)RA_fiverr3_selector.Children[1]).IsChecked == null)
                && (((RadioButton)RA_comments_selector.Children[1]).IsChecked == false || ((RadioButton)RA_comments_selector.Children[1]).IsChecked == null)

                )
            {
                _currentProject.TDOFFPaidVL.State = 0;
            }



        }

        /// <summary>
        /// Two independent checks: the three playlist selectors reset the playlist state, and the
        /// single linkw selector resets the linkw state.
        /// </summary>
        private void EX_onChecked(object sender, RoutedEventArgs e)
        {
            if ((((RadioButton)EX_play1_selector.Children[1]).IsChecked == false || ((RadioButton)EX_play1_selector.Children[1]).IsChecked == null)
                && (((RadioButton)EX_play2_selector.Children[1]).IsChecked == false || ((RadioButton)EX_play2_selector.Children[1]).IsChecked == null)
                && (((RadioButton)EX_play3_selector.Children[1]).IsChecked == false || ((RadioButton)EX_play3_selector.Children[1]).IsChecked == null)

                )
            {
                _currentProject.TDOFFPlaylist.State = 0;
            }

            if ((((RadioButton)EX_linkw_selector.Children[1]).IsChecked == false || ((RadioButton)EX_linkw_selector.Children[1]).IsChecked == null)

                )
            {
                _currentProject.TDOFFLinkW.State = 0;
            }

        }




        /// <summary>
        /// Recounts the checklist from the controls, updates both glows, the progress label and the
        /// bar, then runs CheckIfDone. Code calls it with null arguments.
        /// </summary>
        public void ToDo_onCheck(object sender, RoutedEventArgs e)
        {
            // Any call marks the project as changed, including the recount done while activating.
            // ActivateProject resets the flag afterwards.
            newChanges = true;
            int countOn = 0;
            // The six on-page items count when their boxes are checked. All six make OnSEODone
            // true.
            if (TDON_title_check.IsChecked == true) countOn+=1;
            if (TDON_Desc_check.IsChecked == true) countOn += 1;
            if (TDON_Tags_check.IsChecked == true) countOn += 1;
            if (TDON_VRes_check.IsChecked == true) countOn += 1;
            if (TDON_Comments_check.IsChecked == true) countOn += 1;
            if (TDON_Trans_check.IsChecked == true) countOn += 1;

            if (countOn == 6)
            {
                onSEOGlow.Background = Brushes.LimeGreen;
                _currentProject.OnSEODone = true;

            }
            else
            {
                onSEOGlow.Background = Brushes.Crimson;
                _currentProject.OnSEODone = false;
            }

            int countOff = 0;


            // An off-page item counts as done when its selector's second radio button is not
            // checked. All ten make OffSEODone true.
            if (((RadioButton)TDOFF_Ping_selector.Children[1]).IsChecked != true) countOff = countOff + 1;
            if (((RadioButton)TDOFF_backlinks_selector.Children[1]).IsChecked != true) countOff = countOff + 1;
            if (((RadioButton)TDOFF_SocialBM_selector.Children[1]).IsChecked != true) countOff = countOff + 1;
            if (((RadioButton)TDOFF_FBBacklinks_selector.Children[1]).IsChecked != true) countOff = countOff + 1;
            if (((RadioButton)TDOFF_GooglePlus_selector.Children[1]).IsChecked != true) countOff = countOff + 1;
            if (((RadioButton)TDOFF_RTweets_selector.Children[1]).IsChecked != true) countOff = countOff + 1;
            if (((RadioButton)TDOFF_Playlist_selector.Children[1]).IsChecked != true) countOff = countOff + 1;
            if (((RadioButton)TDOFF_LinkW_selector.Children[1]).IsChecked != true) countOff = countOff + 1;
            if (((RadioButton)TDOFF_Embeds_selector.Children[1]).IsChecked != true) countOff = countOff + 1;
            if (((RadioButton)TDOFF_PaidVL_selector.Children[1]).IsChecked != true) countOff = countOff + 1;

            if (countOff == 10)
            {
                offSEOGlow.Background = Brushes.LimeGreen;
                _currentProject.OffSEODone = true;

            }
            else
            {
                offSEOGlow.Background = Brushes.Crimson;
                _currentProject.OffSEODone = false;

            }


            // Sixteen items at 6.25 each give 100 for all done. Three on-page plus five off-page
            // items give 8 × 6.25 = 50. The result is capped at 100.
            double progress = (countOff + countOn) * 6.25;
            if (progress > 100) progress = 100;

            progLabel.Content = string.Format("Progress: {0}%", progress);
            progressBar.Value = progress;
            CheckIfDone();

        }

        /// <summary>
        /// Sends one message through a new SmtpClient that is disposed after the send. Host and
        /// port come from the stored "host|port" value; a blank host falls back to a built-in host
        /// and a blank port to 587. SSL is on, and credentials come from the stored
        /// "user|password". A value without '|' or a non-numeric port throws, which sendTheMails
        /// treats as a failed send.
        /// </summary>
        public void SendMail(MailMessage Message)
        {

            using (var smtp = new SmtpClient
            {
                Host = _currentProject.MAILServer.Value.Split('|')[0] != string.Empty? _currentProject.MAILServer.Value.Split('|')[0] : "smtp.googlemail.com",
                Port = _currentProject.MAILServer.Value.Split('|')[1] != string.Empty ? int.Parse(_currentProject.MAILServer.Value.Split('|')[1]) : 587,
                UseDefaultCredentials = false,
                DeliveryMethod = SmtpDeliveryMethod.Network, EnableSsl = true,
                Credentials = new NetworkCredential(_currentProject.MAILogin.Value.Split('|')[0],
                    _currentProject.MAILogin.Value.Split('|')[1])
            })
                smtp.Send(Message);
        }

        private void ResetButtonClick(object sender, RoutedEventArgs e)
        {
            // Each chained assignment copies the main box into the project and then into the
            // matching mail box.
            mailKeywordBox.Text = _currentProject.Keyword = keywordBox.Text;
            mailDescriptionBox.Text = _currentProject.Description = descriptionBox.Text;
            mailURLBox.Text = _currentProject.YoutubeURL = youtubeurlBox.Text;
            newChanges = true;
        }

        private void MailImportButtonClick(object sender, RoutedEventArgs e)
        {
            // Replaces the recipient box with the lines of a chosen CSV file, starting in the
            // Import folder.
            OpenFileDialog openFileDialog = new OpenFileDialog();
            openFileDialog.DefaultExt = ".csv";
            openFileDialog.Filter = "Table (.csv)|*.csv";
            openFileDialog.Multiselect = false;
            openFileDialog.InitialDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Import");
            var result = openFileDialog.ShowDialog();

            if (result == true)
            {
                var lines = File.ReadAllLines(openFileDialog.FileName);

                mailBox.Text = "";
                foreach (var line in lines)
                {
                    var cleanedLine = line.Replace("\r\n", "");
                    // Every line, the header row included, is appended with a newline. The box
                    // therefore ends with an empty line, which sendTheMails skips.
                    mailBox.AppendText(cleanedLine + Environment.NewLine);
                }
            }
        }

        private void titleBox_TextChanged(object sender, TextChangedEventArgs e)
        {
           
            
                // Marks the title item done the first time the title is edited away from the saved
                // title. ActivateProject sets the box to the project's own Title, so loading a
                // project does not trigger it.
                if (_currentProject != null && _currentProject.TDONTitle.State != 1 && ((TextBox)sender).Text != _currentProject.Title)
                {
                    _currentProject.TDONTitle.State = 1;
                    TDON_title_check.IsChecked = true;
                    newChanges = true;
                    ToDo_onCheck(null, null);
                }
            
        }
    }

}
