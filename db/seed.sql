-- Seed data: enough to try every job of the billing page by hand.

-- Part 1: hospital, users, parameters, doctors, patients, visits

-- Part 2: bills, advances, day close, banks, credit limits
