-- Test data. The tests run the host's clock from Tuesday 2018-03-06.
INSERT INTO event_category (category_id, Category_text, Display_order) VALUES (1, 'Exhibits', 1)
INSERT INTO event_category (category_id, Category_text, Display_order) VALUES (2, 'Tours', 2)
GO
INSERT INTO event_master VALUES (1, 'Spring Exhibit', 'Paintings of spring', 'Forty paintings from the collection.', '10am - 5pm', 1,
  'True', 'True', 'False', 'False', 'False', 'True', 'True', 'True', 'True', 'True', 'True', 'True')
INSERT INTO event_master VALUES (2, 'Garden Tour', 'A walk through the gardens', 'Meet at the gate.', NULL, 2,
  'True', 'True', 'False', 'False', 'True', 'False', 'False', 'True', 'False', 'False', 'False', 'False')
INSERT INTO event_master VALUES (3, 'Daily Film', 'The museum film', 'Every hour in the hall.', '', 1,
  'True', 'True', 'True', 'False', 'True', 'True', 'True', 'True', 'True', 'True', 'True', 'True')
INSERT INTO event_master VALUES (4, 'Easter Fair', 'Crafts and food', 'On the lawn.', '', 2,
  'True', 'True', 'False', 'True', 'False', 'True', 'True', 'True', 'True', 'True', 'True', 'True')
INSERT INTO event_master VALUES (5, 'Harbor Walk', 'Along the water', 'Bring a coat.', '', 2,
  'True', 'True', 'False', 'True', 'False', 'True', 'True', 'True', 'True', 'True', 'True', 'True')
INSERT INTO event_master VALUES (6, 'Old Show', 'Deleted', 'Gone.', '', 1,
  'True', 'False', 'False', 'True', 'False', 'True', 'True', 'True', 'True', 'True', 'True', 'True')
GO
INSERT INTO event_daterange VALUES (1, '2018-03-01', '2018-03-10')
INSERT INTO event_daterange VALUES (1, '2018-03-05', '2018-03-20')
INSERT INTO event_daterange VALUES (2, '2018-03-06', '2018-03-27')
INSERT INTO event_daterange VALUES (4, '2018-04-01', '2018-04-02')
INSERT INTO event_daterange VALUES (5, '2018-03-20', '2018-03-20')
INSERT INTO event_daterange VALUES (5, '2018-04-01', '2018-04-01')
INSERT INTO event_daterange VALUES (6, '2018-03-21', '2018-03-21')
GO
INSERT INTO event_contacts VALUES (1, 'Ann Lee', 'ann@example.org', '555-0100')
INSERT INTO event_urls VALUES (1, 'Exhibit page', 'http://example.org/spring')
INSERT INTO event_urls VALUES (1, '', 'http://example.org/empty')
INSERT INTO event_sponsors_logo VALUES (1, 'images/sponsor1.png')
INSERT INTO event_logo VALUES (1, 'images/spring.png')
GO
-- Closed on Mondays, except from 2018-05-01 to 2018-05-15; closed on 2018-03-08.
INSERT INTO WeekDayHolidays VALUES (1, 2, 'Closed on Mondays')
INSERT INTO holiday_exception VALUES (1, '2018-05-01', '2018-05-15')
INSERT INTO SingleDayClosing VALUES ('2018-03-08', 'Closed for maintenance')
GO
